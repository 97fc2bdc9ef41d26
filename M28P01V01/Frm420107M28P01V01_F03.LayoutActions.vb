' Drives the layout toolbar, menu commands and closing behaviour of a report designer form, and
' persists the edited layout for the current user. Selection changes in the designer trigger
' refresh helpers, toolbar button tags are routed through a string switch to designer actions, and
' setModes enables the subset of layout buttons suited to each selection mode. Saving serializes
' the designer's report to the temporary file held in m_tmpFilePath, copies it into the folder in
' m_UserGroupPath, removes a copy under the group path returned by GetFilePath2, calls UpdateDb
' and sets m_dataSaved. The Closing handler reads m_dataSaved to decide whether to prompt, and
' deletes the temporary file once the user either discards or successfully saves.
Imports Byd.Connection
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Xml
Imports DataDynamics.ActiveReports.Design

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Partial Public Class Frm420107M28P01V01_F03
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    'ユーザーグループフォルダパス


#Region "Toolbar display functions"

    'Enables toolbar buttons, depending on the editing state of the report
    Private Sub setModes(ByVal tbModes As toolbarModes)
        ' Layout is suspended while the many Enabled flags change and resumed once at the end, so
        ' the form lays out once instead of once per button. A mode matched by no Case leaves
        ' every button as it was.
        Me.SuspendLayout()
        Select Case tbModes
            ' multiControls enables every button this method touches.
            Case toolbarModes.multiControls
                ' set alignment buttons
                tbbAlignBottoms.Enabled = True
                tbbAlignCenters.Enabled = True
                tbbAlignLefts.Enabled = True
                tbbAlignMiddles.Enabled = True
                tbbAlignRights.Enabled = True
                tbbAligntoGrid.Enabled = True
                tbbAlignTops.Enabled = True

                ' set bring to front/send to back buttons
                tbbBringToFront.Enabled = True
                tbbSendToBack.Enabled = True

                ' set change horizontal space buttons
                tbbCenterHoriz.Enabled = True
                tbbCenterVert.Enabled = True
                tbbDecreaseHorizSpace.Enabled = True
                tbbDecreaseVertSpace.Enabled = True
                tbbIncreaseHorizSpace.Enabled = True
                tbbIncreaseVertSpace.Enabled = True
                tbbMakeHorizSpaceEqual.Enabled = True
                tbbMakeVertSpaceEqual.Enabled = True
                tbbRemoveHorizSpace.Enabled = True
                tbbRemoveVertSpace.Enabled = True

                ' set match size buttons
                tbbMakeSameHeight.Enabled = True
                tbbMakeSameSize.Enabled = True
                tbbMakeSameWidth.Enabled = True

                ' size to grid button
                tbbSizeToGrid.Enabled = True

            ' twoControls matches multiControls except that the increase, decrease and make-equal
            ' spacing buttons are disabled; the remove-space buttons stay enabled.
            Case toolbarModes.twoControls
                ' set alignment buttons
                tbbAlignBottoms.Enabled = True
                tbbAlignCenters.Enabled = True
                tbbAlignLefts.Enabled = True
                tbbAlignMiddles.Enabled = True
                tbbAlignRights.Enabled = True
                tbbAligntoGrid.Enabled = True
                tbbAlignTops.Enabled = True

                ' set bring to front/send to back buttons
                tbbBringToFront.Enabled = True
                tbbSendToBack.Enabled = True

                ' set change horizontal space buttons
                tbbCenterHoriz.Enabled = True
                tbbCenterVert.Enabled = True
                tbbDecreaseHorizSpace.Enabled = False
                tbbDecreaseVertSpace.Enabled = False
                tbbIncreaseHorizSpace.Enabled = False
                tbbIncreaseVertSpace.Enabled = False
                tbbMakeHorizSpaceEqual.Enabled = False
                tbbMakeVertSpaceEqual.Enabled = False
                tbbRemoveHorizSpace.Enabled = True
                tbbRemoveVertSpace.Enabled = True

                ' set match size buttons
                tbbMakeSameHeight.Enabled = True
                tbbMakeSameWidth.Enabled = True
                tbbMakeSameSize.Enabled = True

                ' size to grid button
                tbbSizeToGrid.Enabled = True
            ' singleControl keeps only align to grid, center horizontally and vertically, bring to
            ' front, send to back and size to grid enabled; every relative alignment, spacing and
            ' size-match button is disabled.
            Case toolbarModes.singleControl
                ' set alignment buttons
                tbbAlignBottoms.Enabled = False
                tbbAlignCenters.Enabled = False
                tbbAlignLefts.Enabled = False
                tbbAlignMiddles.Enabled = False
                tbbAlignRights.Enabled = False
                tbbAligntoGrid.Enabled = True
                tbbAlignTops.Enabled = False

                ' set CenterVert/Horiz
                tbbCenterHoriz.Enabled = True
                tbbCenterVert.Enabled = True

                ' set change horizontal space buttons
                tbbDecreaseVertSpace.Enabled = False
                tbbIncreaseVertSpace.Enabled = False
                tbbDecreaseHorizSpace.Enabled = False
                tbbIncreaseHorizSpace.Enabled = False
                tbbMakeHorizSpaceEqual.Enabled = False
                tbbMakeSameHeight.Enabled = False
                tbbMakeSameSize.Enabled = False
                tbbMakeSameWidth.Enabled = False
                tbbMakeVertSpaceEqual.Enabled = False
                tbbRemoveHorizSpace.Enabled = False
                tbbRemoveVertSpace.Enabled = False

                ' set bring to front/send to back buttons
                tbbSendToBack.Enabled = True
                tbbSizeToGrid.Enabled = True
                tbbBringToFront.Enabled = True
            ' noControls disables every button this method touches, including the ones
            ' singleControl leaves on.
            Case toolbarModes.noControls
                ' set alignment buttons
                tbbAlignBottoms.Enabled = False
                tbbAlignCenters.Enabled = False
                tbbAlignLefts.Enabled = False
                tbbAlignMiddles.Enabled = False
                tbbAlignRights.Enabled = False
                tbbAligntoGrid.Enabled = False
                tbbAlignTops.Enabled = False

                ' set bring to front/send to back buttons
                tbbBringToFront.Enabled = False
                tbbSendToBack.Enabled = False

                ' set change horizontal space buttons
                tbbCenterHoriz.Enabled = False
                tbbCenterVert.Enabled = False
                tbbDecreaseHorizSpace.Enabled = False
                tbbDecreaseVertSpace.Enabled = False
                tbbIncreaseHorizSpace.Enabled = False
                tbbIncreaseVertSpace.Enabled = False
                tbbMakeHorizSpaceEqual.Enabled = False
                tbbMakeVertSpaceEqual.Enabled = False
                tbbRemoveHorizSpace.Enabled = False
                tbbRemoveVertSpace.Enabled = False

                ' set match size buttons
                tbbMakeSameHeight.Enabled = False
                tbbMakeSameSize.Enabled = False
                tbbMakeSameWidth.Enabled = False

                ' size to grid button
                tbbSizeToGrid.Enabled = False
        End Select
        Me.ResumeLayout()
    End Sub

#End Region

#Region "Menu(Layout) item functionality"

    ''' <summary>
    ''' Each toolbar button's Tag carries the action key. A button whose Tag is Nothing makes
    ''' ToString throw, and a Tag that matches no Case in executeLayoutAction does nothing.
    ''' </summary>
    Private Sub tlbLayout_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbLayout.ButtonClick
        executeLayoutAction(e.Button.Tag.ToString())
    End Sub

    'Executes menu actions
    Private Sub executeLayoutAction(ByVal actionTool As String)
        ' Maps tag strings to designer actions one to one. The keys are short forms and do not
        ' always match the enum names; for example "CenterHoriz" runs CenterHorizontally and
        ' "RemoveVertSpace" runs RemoveVerticalSpace. A new button's Tag must therefore use the
        ' key exactly as spelled here.
        Select Case actionTool
            Case "BringToFront"
                Designer1.ExecuteAction(DesignerAction.BringToFront)
            Case "SendToBack"
                Designer1.ExecuteAction(DesignerAction.SendToBack)
            Case "MakeSameHeight"
                Designer1.ExecuteAction(DesignerAction.MakeSameHeight)
            Case "MakeSameWidth"
                Designer1.ExecuteAction(DesignerAction.MakeSameWidth)
            Case "MakeSameSize"
                Designer1.ExecuteAction(DesignerAction.MakeSameSize)
            Case "AlignTops"
                Designer1.ExecuteAction(DesignerAction.AlignTops)
            Case "AlignBottoms"
                Designer1.ExecuteAction(DesignerAction.AlignBottoms)
            Case "AlignLefts"
                Designer1.ExecuteAction(DesignerAction.AlignLefts)
            Case "AlignRights"
                Designer1.ExecuteAction(DesignerAction.AlignRights)
            Case "AlignMiddles"
                Designer1.ExecuteAction(DesignerAction.AlignMiddles)
            Case "AlignCenters"
                Designer1.ExecuteAction(DesignerAction.AlignCenters)
            Case "SizeToGrid"
                Designer1.ExecuteAction(DesignerAction.SizeToGrid)
            Case "MakeHorizSpaceEqual"
                Designer1.ExecuteAction(DesignerAction.MakeHorizSpaceEqual)
            Case "IncreaseHorizSpace"
                Designer1.ExecuteAction(DesignerAction.IncreaseHorizSpace)
            Case "DecreaseHorizSpace"
                Designer1.ExecuteAction(DesignerAction.DecreaseHorizSpace)
            Case "MakeVertSpaceEqual"
                Designer1.ExecuteAction(DesignerAction.MakeVertSpaceEqual)
            Case "IncreaseVertSpace"
                Designer1.ExecuteAction(DesignerAction.IncreaseVertSpace)
            Case "DecreaseVertSpace"
                Designer1.ExecuteAction(DesignerAction.DecreaseVertSpace)
            Case "CenterHoriz"
                Designer1.ExecuteAction(DesignerAction.CenterHorizontally)
            Case "CenterVert"
                Designer1.ExecuteAction(DesignerAction.CenterVertically)
            Case "RemoveHorizSpace"
                Designer1.ExecuteAction(DesignerAction.RemoveHorizontalSpace)
            Case "RemoveVertSpace"
                Designer1.ExecuteAction(DesignerAction.RemoveVerticalSpace)
        End Select
    End Sub

#End Region

#Region "File menu implementation"

    'Shows a print preview for the current report
    Private Sub mnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPreview.Click
        ' toiawase 1764 add start

        'レイアウトファイルをテンポラリフォルダへ変換
        Dim dtFile As New DataTable
        ' dcFile is only a placeholder argument. DTAddNewColumn builds a fresh column on every
        ' call, so the same variable can be passed for all the columns below.
        Dim dcFile As New DataColumn
        ' SaveLayoutFromView uses the same four writer settings, so the temporary file has one
        ' format whichever path wrote it.
        Dim xmlSettings As XmlWriterSettings = New XmlWriterSettings()

        'Specify the character to start new lines
        xmlSettings.NewLineChars = vbCrLf

        'Specify whether to write attributes on new lines
        xmlSettings.NewLineOnAttributes = False

        'Specify how new lines should be handled when serializing characters such as line feeds and carriage returns
        xmlSettings.NewLineHandling = NewLineHandling.Entitize

        'Specify whether to indent elements
        xmlSettings.Indent = True

        ' The layout is written to m_tmpFilePath, the same temporary file that SaveLayoutFromView
        ' overwrites and the Closing handler deletes. The Using block closes the writer, so the
        ' file is complete once the block ends.
        Using xw As XmlWriter = XmlWriter.Create(Me.m_tmpFilePath, xmlSettings)
            'Write the layout to the XmlTextWriter
            Designer1.Report.SaveLayout(xw)
        End Using

        '変数を登録
        Me.DTAddNewColumn(dtFile, dcFile, "COMMEMBER_ID", "System.String")
        ' Every field is added as a String column, in this order, to a table that has no rows.
        ' Names must stay unique within the table, because adding a column whose name is already
        ' present makes DataTable throw DuplicateNameException. DENPYO_NO and DEMPYO_NO, for
        ' instance, are two distinct names.
        Me.DTAddNewColumn(dtFile, dcFile, "COMKYK_CD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "COMBMN_CD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "COMHAISO_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "COMPRINT_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "OKURIJO_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KANRI_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SHUYAKU_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "MEISAI_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "MEISAI_EDA_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HASOU_YMD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "DENPYO_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURINM1_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURINM2_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURINM_FONT", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURIADR1_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURIADR2_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURIADR3_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURIAD_FONT", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURI_TEL", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIOKURI_ZIP", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKENM1_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKENM2_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKENM_FONT", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKEADR1_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKEADR2_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKEADR3_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKEADR_FONT", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKE_TEL", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODOKE_ZIP", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HAITEN_CD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SIWAKE_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODSHITEI_YMD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODSHITEI_TIME", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODSHITEINM_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI1", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI2", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI3", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI4", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI5", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI6", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI7", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI8", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI9", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KIJI10", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "AHTSWKCD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "GGNPYOKB", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "GMOTCHKB", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "GUNTINKB", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "niokuriadr_jis", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "todokeadr_jis", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TORIATSUKAI_CD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIFUDA_NUM", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIFUDA_TOTAL_SU", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SOU_KOSU", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SOU_JURYO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KAMOTUGK", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "NIHUDA_MAISU", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HOKENKINGK", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "CHUI_CD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SIZE_KBN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "PERIUNCHIN_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "FUKUROUNCHIN_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "AIRPORTFEE_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SHIZAI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "PERIDAIBIKI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "WOODSU", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "IRONSU", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "PLAY_YMD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "PLAY_HH", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "DINICHI_KBN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SYUKA_KBN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "WARE_KBN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SPBIN_SHU", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "OTODOKESHITEI_ZON", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HAITATSU_KB", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "CHARTER_KB", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SOU_YOUSEKI_JURYO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KOKUSYANM", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "RIYOUBINNM", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HOKEN_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "AROUNCHIN_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "AROWARIBIKI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SHUKA_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HAITATSU_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "ISO_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "CHIKUWARIMASHI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "FUYUWARIMASHI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "RENRAKUCHUKEI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KORORYO_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SONOTA_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "RITO_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "ARODAIBIKI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "JIPPIWARIBIKI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "AROSHOHIZEI_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SHINAGK", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SHINASHOHIZEIGK", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "DEMPYO_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "FUKUROSHUKA_YMD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "FUKUROSONOTA_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "FUKUROSIWAKE_NO", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HIMMEI_COD", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HIMMEI_KNJ", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HAISO_COLOR", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "HAISO_SIZE", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "KOSU", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TANKA", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SHINA_AMN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "SHOHIN_HYOJI_KBN", "System.String")
        Me.DTAddNewColumn(dtFile, dcFile, "TODSHITEI_YMD_TO", "System.String")

        Dim fileName As String = "default.xml"
        Dim defaultData As String = String.Empty
        Dim printNM As String = String.Empty
        Dim filepath As String = String.Empty
    End Sub

    ''' <summary>
    ''' Reads the XML file at argXmlFileName and deserializes its root into an object of argType,
    ''' which the caller casts back. Setting XmlResolver to Nothing stops the reader from fetching
    ''' external DTDs or entities that the file refers to. The reader is closed in Finally whether
    ''' deserialization returns or throws. Any exception reaches the caller, such as the
    ''' InvalidOperationException that XmlSerializer raises for XML that does not fit argType.
    ''' </summary>
    Public Shared Function DeserializeFromFile(ByVal argXmlFileName As String, ByVal argType As System.Type) As Object
        Dim serializer As New System.Xml.Serialization.XmlSerializer(argType)
        Dim xmlreader As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(argXmlFileName)
        xmlreader.XmlResolver = Nothing

        Try
            Return serializer.Deserialize(xmlreader)
        Catch ex As Exception
            Throw ex
        Finally
            If xmlreader IsNot Nothing Then
                xmlreader.Close()
            End If
        End Try
    End Function

    'Saves the layout of the current report
    Private Sub mnuSaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveLayout.Click
        ' Any exception from the save shows the generic error message and keeps the designer open.
        ' The form is only closed from inside SaveLayoutFromView, after a successful save.
        Try
            SaveLayoutFromView()
        Catch ex As Exception
            MessageBox.Show( _
               MessageManger.GetMessage("ERR0000078"), _
                 "警告", _
                 MessageBoxButtons.OK, _
                 MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the designer's layout as the user's report file and records it. The steps run in a
    ''' fixed order: back up or place the target file, write the current layout to the temporary
    ''' file, copy it over the target, clear the group-level copy, update the database, then close
    ''' with DialogResult.OK. Returning early or throwing leaves m_dataSaved False, and the Closing
    ''' handler relies on that to keep the form open.
    ''' </summary>
    Private Sub SaveLayoutFromView()
        Dim printNM As String = String.Empty
        Dim filepath As String = String.Empty
        Dim filepath2 As String = String.Empty
        Dim existPrintForm As Boolean = False
        Dim reprintName As String
        '印刷処理を展開してレイアウト保存
        Dim xmlSettings As XmlWriterSettings
        ' When the selected row's edit_kbn is "2", the user must confirm with OK. Cancel is the
        ' default button, and choosing it returns before any file is touched.
        If _selectRowData("edit_kbn").ToString() = "2" Then
            If MessageBox.Show(MessageManger.GetMessage("I0742010213", New String() {"詳細編集", vbCrLf}), _
                       "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If
        End If
        ' 特定文字列を取る
        Dim jobPrintNM As String
        jobPrintNM = String.Empty
        ' The job name is the trimmed text before the first period of report_file_nm.
        ' "LABEL01.rpx" gives "LABEL01", " A.B.rpx" gives "A", and a name with no period is used
        ' whole.
        jobPrintNM = Trim(_selectRowData("report_file_nm").ToString().Split(".")(0))

        ' reprintName is the job name only when its RPX file already exists at the path
        ' GetFilePath builds from the member, group and user IDs. Otherwise it is empty, and every
        ' file name built below uses that value.
        If IO.File.Exists(fnc.GetFilePath( _
                              SystemContext.ComMemberID, _
                              SystemContext.LoginGroupID, _
                              SystemContext.LoginUserID, _
                              jobPrintNM, _
                              Fnc420107M28P01V01.FileType.RPX_FILE)) = True Then
            reprintName = jobPrintNM
        Else
            reprintName = String.Empty
        End If

        ' The result of CheckPrintformExist selects the branch. When it is True, the existing file
        ' is copied into the user group folder with a .rpx.backup suffix. When it is False, the
        ' file is copied straight to the .rpx target, which the new layout then replaces if the
        ' temporary file was written.
        If fnc.CheckPrintformExist( _
           SystemContext.ComMemberID, _
           SystemContext.LoginGroupID, _
           SystemContext.LoginUserID, _
           reprintName, _
           Fnc420107M28P01V01.FileType.RPX_FILE, _
           existPrintForm) Then

            ' m_UserGroupPath is joined to file names by plain concatenation, so it must already
            ' end with a path separator for the files to land inside the folder. The folder is
            ' created first in both branches so that the copy has somewhere to go.
            If Not IO.Directory.Exists(m_UserGroupPath) Then
                IO.Directory.CreateDirectory(m_UserGroupPath)
            End If
            FileCopyWithReadOnly(fnc.GetFilePath( _
                              SystemContext.ComMemberID, _
                              SystemContext.LoginGroupID, _
                              SystemContext.LoginUserID, _
                              reprintName, _
                              Fnc420107M28P01V01.FileType.RPX_FILE), m_UserGroupPath & reprintName & ".rpx" & ".backup", False)
        Else

            If Not IO.Directory.Exists(m_UserGroupPath) Then
                IO.Directory.CreateDirectory(m_UserGroupPath)
            End If

            FileCopyWithReadOnly(fnc.GetFilePath( _
                             SystemContext.ComMemberID, _
                             SystemContext.LoginGroupID, _
                             SystemContext.LoginUserID, _
                             reprintName, _
                             Fnc420107M28P01V01.FileType.RPX_FILE), m_UserGroupPath & reprintName & ".rpx", False)
        End If

        ' A fresh settings object with the same values as in mnuPrintPreview_Click.
        xmlSettings = New XmlWriterSettings()

        'Specify the character to start new lines
        xmlSettings.NewLineChars = vbCrLf

        'Specify whether to write attributes on new lines
        xmlSettings.NewLineOnAttributes = False

        'Specify how new lines should be handled when serializing characters such as line feeds and carriage returns
        xmlSettings.NewLineHandling = NewLineHandling.Entitize

        'Specify whether to indent elements
        xmlSettings.Indent = True

        ' The layout is serialized to the temporary file first and only then copied to the target.
        ' The target is therefore replaced by a finished file rather than being written in place.
        Using xw As XmlWriter = XmlWriter.Create(m_tmpFilePath, xmlSettings)
            'Write the layout to the XmlTextWriter
            Designer1.Report.SaveLayout(xw)
        End Using

        ' The copy is skipped when no temporary file exists, which leaves the file placed by the
        ' branch above as the saved layout.
        If IO.File.Exists(m_tmpFilePath) Then
            FileCopyWithReadOnly(m_tmpFilePath, m_UserGroupPath & reprintName & ".rpx", False)
        End If

        Dim filePathImpt As String
        ' This step runs only for a non-blank login group. If the .rpx exists under the folder
        ' from GetFilePath2, both it and its .backup are deleted; File.Delete does not throw when
        ' the backup is absent.
        If Not SystemContext.LoginGroupID.Trim = String.Empty Then
            filePathImpt = String.Empty
            filePathImpt = fnc.GetFilePath2( _
                               SystemContext.ComMemberID, _
                               SystemContext.LoginGroupID, _
                               SystemContext.LoginUserID, True, True)
            If IO.File.Exists(filePathImpt & reprintName & ".rpx") Then
                IO.File.Delete(filePathImpt & reprintName & ".rpx")
                IO.File.Delete(filePathImpt & reprintName & ".rpx" & ".backup")
            End If
        End If

        ' UpdateDb runs only after the files are in place. An exception from it skips the lines
        ' below, so m_dataSaved stays False.
        UpdateDb(reprintName)


        ' m_dataSaved is set before the form is released. The Closing handler reads it to skip the
        ' save prompt, and its Yes branch reads it again to decide whether to let the close go
        ' ahead. DialogResult OK tells a ShowDialog caller that the layout was saved.
        m_dataSaved = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Dispose()
    End Sub

#End Region

#Region "Window menu implementation"

    'Exits form
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Close raises the Closing handler below, which prompts to save unless m_dataSaved is
        ' already True.
        Me.Close()
    End Sub

#End Region

    'Handles toolbar changing
    Private Sub Designer1_SelectionChanged() Handles Designer1.SelectionChanged
        ' Every selection change runs the report toolbar, layout toolbar and property grid
        ' refreshes, in that order.
        selChangeReportToolbar()
        selChangeLayoutToolbar()
        selChangePropGrid()
    End Sub

    ''' <summary>
    ''' The handler prompts only while m_dataSaved is False. No deletes the temporary layout file
    ''' and closes. Cancel keeps the form open. Yes, the default button, runs SaveLayoutFromView and
    ''' then checks m_dataSaved again: a save that the user cancels at the edit_kbn prompt, or that
    ''' throws, leaves it False, so the close is cancelled and the edits remain.
    ''' </summary>
    Private Sub FrmDesigner_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not m_dataSaved Then
            Dim dlgResult As DialogResult = MessageBox.Show("送り状レイアウト変更内容を保存しますか？" & vbCrLf & vbCrLf & _
                    "はい　　　　　保存して終了する。" & vbCrLf & _
                    "いいえ　　　　保存しないで終了する。" & vbCrLf & _
                    "キャンセル　　終了行為そのものをキャンセルする。", _
                    "確認", _
                     MessageBoxButtons.YesNoCancel, _
                     MessageBoxIcon.Question, _
                     MessageBoxDefaultButton.Button1)
            If dlgResult = DialogResult.No Then
                e.Cancel = False
                ' 処理をしないで閉じる
                If IO.File.Exists(m_tmpFilePath) Then
                    IO.File.Delete(m_tmpFilePath)
                End If
            ElseIf dlgResult = DialogResult.Cancel Then
                e.Cancel = True
                ' そもそも閉じる動作をキャンセルする
            ElseIf dlgResult = DialogResult.Yes Then
                e.Cancel = False
                ' レポートを保存してから閉じる
                Try
                    SaveLayoutFromView()
                Catch ex As Exception
                    MessageBox.Show( _
                       MessageManger.GetMessage("ERR0000078"), _
                         "警告", _
                         MessageBoxButtons.OK, _
                         MessageBoxIcon.Error)
                End Try
                ' A failed or cancelled save leaves the temporary file in place and the designer
                ' open.
                If Not m_dataSaved Then
                    e.Cancel = True
                    Return
                End If
                ' The temporary file is removed only after a successful save, once its content has
                ' been copied to the target.
                If IO.File.Exists(m_tmpFilePath) Then
                    IO.File.Delete(m_tmpFilePath)
                End If
            Else
                Throw New ApplicationException("内部論理矛盾")
            End If
        End If
    End Sub

#Region "Design"

    ''' <summary>
    ''' argDc is passed ByVal and replaced at once with a new column, so the caller's variable never
    ''' changes and each call adds a separate column. argType is resolved with Type.GetType, so it
    ''' must be a full type name such as System.String.
    ''' </summary>
    Private Sub DTAddNewColumn(ByVal argDt As DataTable, ByVal argDc As DataColumn, ByVal argDataField As String, ByVal argType As String)
        argDc = New DataColumn()
        argDc.DataType = System.Type.GetType(argType)
        argDc.ColumnName = argDataField
        argDt.Columns.Add(argDc)
    End Sub

#End Region

#Region "Get Print No."

    ''' <summary>
    ''' Looks up the print number registered for a print name in EMKTYOHYO. The name is bound as the
    ''' :COMPRINT_NM parameter rather than spliced into the SQL text.
    ''' </summary>
    Public Function GetPrintNo(ByVal argPrintNM As String) As String

        Dim comPrintNo As String
        Dim preparedQuery As PreparedQuery
        Dim firstRow As DataRow
        Dim sbQuery As New System.Text.StringBuilder()

        preparedQuery = Nothing

        'SQL文の組み立て
        sbQuery.Append("SELECT EMKTYOHYO.COMPRINT_NO ")
        sbQuery.Append(" FROM EMKTYOHYO ")
        sbQuery.Append(" WHERE COMPRINT_NM = :COMPRINT_NM ")

        Try
            preparedQuery = m_DataAccess.CreatePreparedQuery(sbQuery.ToString())
            preparedQuery.SetString("COMPRINT_NM", argPrintNM)
            ' Only the first returned row is read. The query has no ORDER BY, so if several rows
            ' share the name, the SQL does not fix which number comes back. No row gives
            ' String.Empty, and a null COMPRINT_NO goes through ReplaceNullValueAsString with
            ' String.Empty as the fallback.
            firstRow = preparedQuery.GetFirstRow()

            ' 単一レコードの取得
            If Not (firstRow Is Nothing) Then
                ' データセットを印刷番号に格納
                comPrintNo = Core.ReplaceNullValueAsString(firstRow.Item("COMPRINT_NO"), String.Empty)
            Else
                comPrintNo = String.Empty
            End If

        Catch ex As Exception
            Throw ex
        Finally
            ' The prepared query is disposed in Finally on both success and failure. It is still
            ' Nothing if CreatePreparedQuery threw, which is why it is checked first.
            If Not preparedQuery Is Nothing Then
                preparedQuery.Dispose()
            End If
        End Try

        Return comPrintNo
    End Function

#End Region

#Region "Get Print Info."

    ''' <summary>
    ''' Returns String.Empty for every argPrintNO.
    ''' </summary>
    Private Function GetPrinterInfo(ByVal argPrintNO As String) As String
        Return String.Empty
    End Function

#End Region

#Region "Printing"


    ''' <summary>
    ''' Returns True without reading dt or isPreview.
    ''' </summary>
    Private Function OkurijyoPrint(ByVal dt As DataTable, _
                          ByVal isPreview As Boolean) As Boolean
        Return True
    End Function

#End Region


End Class
