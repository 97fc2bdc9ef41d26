' A dialog that edits the free-item print layout of one print-control record, which is passed in
' as a DataRow, shows a preview image for that record, and saves the result. On Load it builds one
' ucSetFreeItem row control for each detail row from T070SepDefLdgShtMstBDw.GetInitData. It turns
' the stored field names into display names using a field list that also feeds a drag-source list
' box. The OK handler reads the same row controls back through fnc.GetFormF02Data and writes the
' detail rows, the header and the printer setting in one transaction, and it may delete or copy
' rpx layout files before the commit. The preview bitmap loaded by setReportImage is shared by the
' owner-drawn tooltip handlers and is freed when the form is disposed.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.Constant
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq.Enumerable
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text


Public Class Frm420107M28P01V01_F02
    Inherits BaseSubForm

#Region "定数定義"
    ''' <summary>
    ''' Assigned to m_FormID in Initialize. FORM_NM is used for both the window title and the
    ''' program-name label.
    ''' </summary>
    Public Const FORM_ID As String = "420107M28P01V01"
    Public Const FORM_NM As String = "送り状印字項目簡易設定"
    ''' <summary>
    ''' Prefix for the generated row control names, so row 3 is named "ucFreeItemArea3".
    ''' </summary>
    Private Const UC_FREE_ITEM_AREA As String = "ucFreeItemArea"

    ''' <summary>
    ''' Added to the tooltip text width, both for the stored text area and for the widened tooltip.
    ''' </summary>
    Private Const IMAGE_PADDING As Integer = 20 'ツールチップでのパディング数（幅で使う）

#End Region

#Region "プロパティー定義"
    ''' <summary>
    ''' Helper that builds the detail table from the row controls and resolves file paths and
    ''' free-field names.
    ''' </summary>
    Private fnc As Fnc420107M28P01V01 = Nothing
    ''' <summary>
    ''' Holds the row controls in the order they were created on Load. That order matches the detail
    ''' rows and is what fnc.GetFormF02Data reads on OK.
    ''' </summary>
    Private _lstFreeItemArea As List(Of ucSetFreeItem) = Nothing
    Public Property freeItemAreaList As List(Of ucSetFreeItem)
        Get
            Return _lstFreeItemArea
        End Get
        Set(value As List(Of ucSetFreeItem))
            _lstFreeItemArea = value
        End Set
    End Property
    ''' <summary>
    ''' Record chosen by the caller. Its comprint_no, comprint_eda_no, copy_no, edit_kbn, report_nm
    ''' and report_file_nm columns drive loading, saving and the preview image.
    ''' </summary>
    Private _selectRowData As DataRow = Nothing
    Private m_Member As String
    Private m_UserID As String
    Private m_GroupID As String
    Private m_ProgramName As String
    Private m_FormID As String
    ''' <summary>
    ''' Size of the text part of the tooltip, stored by the Popup handler and used by the Draw
    ''' handler to lay out the image and text.
    ''' </summary>
    Private imageSize As Size
    ''' <summary>
    ''' Copy of the preview image. It stays Nothing when no matching jpg exists, which makes the
    ''' tooltip fall back to plain drawing.
    ''' </summary>
    Private reportImage As Bitmap = Nothing
    ''' <summary>
    ''' Passed to fnc.CheckPrintformExist in btnOk_Click, and its value then chooses between the
    ''' Yozen path and the member path for deleting rpx files.
    ''' </summary>
    Private Delete_flg As Boolean = False
#End Region

#Region "画面初期化イベント"
    Public Sub New(ByVal argSelectRow As DataRow)
        MyBase.New()

        Me.InitializeComponent()

        ' The row is only stored here, because controls are filled in the Load handler.
        _selectRowData = argSelectRow

    End Sub
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Created here rather than in the field initializers so that both exist before Load builds
        ' the row controls.
        fnc = New Fnc420107M28P01V01
        _lstFreeItemArea = New List(Of ucSetFreeItem)
        m_ProgramName = FORM_NM
        Me.Text = FORM_NM
        m_FormID = FORM_ID

        lblPGNM.Text = FORM_NM
        ' m_Member is never assigned here, and VB treats a Nothing string as equal to
        ' String.Empty, so the label shows SystemContext.ComMemberID.
        lblMemberID.Text = "会員ID：" & IIf(m_Member = String.Empty, SystemContext.ComMemberID, m_Member).ToString
        If String.IsNullOrEmpty(SystemContext.LoginGroupID.Trim) Then
            lblGroup.Text = ""
            ' When there is no group, the user label moves up 25 pixels into the empty group line.
            lblUserNM.Location = New Point(lblUserNM.Location.X, lblUserNM.Location.Y - 25)
        Else
            lblGroup.Text = "グループ：" & SystemContext.LoginGroupNM
        End If

        lblUserNM.Text = "ユーザー：" & SystemContext.LoginUserNM

        ' OwnerDraw makes the Draw handler below paint every tooltip of ToolTip1, including the
        ' plain-text fallback.
        ToolTip1.OwnerDraw = True
        ToolTip1.SetToolTip(picRegistredPackage, "拡大表示")

        ' Registering txtReportNM makes the base validation run CheckItem on it, which enforces
        ' the required report name before saving.
        m_Controls.Add(txtReportNM)
    End Sub
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()
        ClearControlsValue()
    End Sub
    ''' <summary>
    ''' Reads a control's value as a string. The type match is exact, so subclasses and unlisted
    ''' control types return "". A DropDown with no selection returns "", and a checkbox returns "1"
    ''' or "0".
    ''' </summary>
    Private Function ControlComGetter(ByVal control As Z01I01V01.Controls.IControlEx) As String
        If control.GetType.Equals(GetType(EditText)) Then
            Return (CType(control, EditText)).Text
        ElseIf control.GetType.Equals(GetType(EditNumber)) Then
            Return (CType(control, EditNumber)).Text
        ElseIf control.GetType.Equals(GetType(EditDate)) Then
            Return (CType(control, EditDate)).Text
        ElseIf control.GetType.Equals(GetType(DropDown)) Then
            If (CType(control, DropDown)).SelectedValue Is Nothing Then
                Return ""
            End If
            Return (CType(control, DropDown)).SelectedValue.ToString
        ElseIf control.GetType.Equals(GetType(CheckBoxEx)) Then
            If (CType(control, CheckBoxEx)).Checked Then
                Return "1"
            Else
                Return "0"
            End If
        End If
        Return ""
    End Function

#End Region

#Region "キーダウンイベント"
    Private Sub Frm420107M28P01V01_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.A AndAlso (e.KeyData And Keys.Control) = Keys.Control) Then
        End If
    End Sub
#End Region

#Region "入力チェック"
    Protected Overrides Function CheckItem(ByVal argControl As Z01I01V01.Controls.IControlEx) As Boolean

        ' Only the report name gets its own check here. Every control still goes through the base
        ' check afterwards.
        Select Case argControl.Id
            Case txtReportNM.Id
                If (txtReportNM.Text.Trim = String.Empty) Then
                    MessageBox.Show(MessageManger.GetMessage("E0742019001", New String() {"送り状名"}), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
        End Select

        Return MyBase.CheckItem(argControl)
    End Function
#End Region

#Region "イベント"

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' CheckGroup runs the registered item checks, so an empty report name stops the save here.
        If CheckGroup() = False Then
            Return
        End If
        Dim regrex As Boolean = False

        ' edit_kbn "2" needs a confirmation, and regrex then makes the save also clean up and copy
        ' the rpx layout files.
        If _selectRowData("edit_kbn").ToString = "2" Then
            If MessageBox.Show(MessageManger.GetMessage("I0742010213", New String() {"詳細編集", vbCrLf}), "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            regrex = True
        End If

        Dim da As DataAccess = DataAccess.GetInstance()
        ' Declared as three elements, but the array is replaced by the return value of
        ' GetMaxPrintEdaNo when a new branch is created.
        Dim returnStr(2) As String
        Dim printEdaNo As String = _selectRowData("comprint_eda_no").ToString.Trim
        Dim copyNo As String = _selectRowData("copy_no").ToString.Trim
        Dim tbl_dtl_wk As DataTable = Nothing
        Dim flg_new As Boolean = False
        Dim htbl_prm As New Hashtable()

        Try
            da.BeginTransaction()

            '印刷制御情報インサート用
            If _selectRowData("comprint_eda_no").ToString.Trim = "0" Then
                T070SepDefLdgShtMstHer.HaitaHead(da, _selectRowData("comprint_no").ToString)
                T070SepDefLdgShtMstBDw.HaitaBody(da, _selectRowData("comprint_no").ToString)
                returnStr = T070SepDefLdgShtMstHer.GetMaxPrintEdaNo(_selectRowData("comprint_no").ToString, da)
                printEdaNo = returnStr(0)
                flg_new = True
            End If
            ' Builds the detail rows from the current row controls under the branch number chosen
            ' above, so a new record gets the new number rather than "0".
            tbl_dtl_wk = fnc.GetFormF02Data(_lstFreeItemArea, _selectRowData("comprint_no").ToString, printEdaNo)

            ' On a new branch every row is inserted, otherwise every row is updated. flg_new is
            ' only set when the branch number is "0".
            For Each row As DataRow In tbl_dtl_wk.Rows
                If flg_new = True Then
                    T070SepDefLdgShtMstBDw.InsertBodyData(da, row)
                Else
                    T070SepDefLdgShtMstBDw.UpdateBodyData(da, row)
                End If
            Next
            htbl_prm.Add("comprint_no", _selectRowData("comprint_no").ToString)
            ' Both the selected branch number and the branch number to write are passed, because
            ' the header insert and update key on different values when a new branch is created.
            htbl_prm.Add("sel_comprint_eda_no", _selectRowData("comprint_eda_no").ToString.Trim)
            htbl_prm.Add("comprint_eda_no", printEdaNo)
            htbl_prm.Add("copy_no", copyNo)
            htbl_prm.Add("report_nm", txtReportNM.Text)
            htbl_prm.Add("report_file_nm", _selectRowData("report_file_nm").ToString.Trim)
            ' The saved record is stored with edit_kbn "1", so a record edited here no longer
            ' takes the edit_kbn "2" confirmation path on the next save.
            htbl_prm.Add("edit_kbn", "1")
            If _selectRowData("comprint_eda_no").ToString.Trim = "0" Then
                T070SepDefLdgShtMstHer.SelectInsertHeadData(da, htbl_prm)
            Else
                T070SepDefLdgShtMstHer.UpdateData(da, htbl_prm)
            End If
            T070MstPrintrStg.UpdateEdaNo(da, htbl_prm)
            If (regrex) Then
                Dim KaiinRpxPath As String = fnc.GetFilePath2(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, False)
                Dim YozenRpxPath As String = fnc.GetFilePath2(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, True)

                Dim Menu_Link As String = _selectRowData("report_file_nm").ToString.Trim
                ' The extension is removed so that ChangeExtension below can add ".rpx" or
                ' ".rpx.backup". For example, "abc.rpx" becomes "abc", and the files deleted are
                ' abc.rpx and abc.rpx.backup in the chosen folder.
                Menu_Link = System.IO.Path.GetFileNameWithoutExtension(Menu_Link)
                Dim FileName As String = IO.Path.Combine(KaiinRpxPath, Menu_Link)
                Dim YozenFileName As String = IO.Path.Combine(YozenRpxPath, Menu_Link)
                Dim ExistFile As Boolean = False
                Dim DeleteFileName As String

                '既存報告書出力ファイル(rpx)を確認し、存在した場合は削除します。
                ExistFile = False
                ExistFile = fnc.CheckPrintformExist(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, Menu_Link, Fnc420107M28P01V01.FileType.RPX_FILE, Delete_flg)
                '最新ファイルの削除処理
                If Delete_flg Then
                    '与前ファイル存在チェック
                    If ExistFile Then
                        DeleteFileName = IO.Path.ChangeExtension(YozenFileName, ".rpx")
                        Try
                            System.IO.File.Delete(DeleteFileName)
                        Catch Ex As Exception
                            ' A failed delete is logged but not rethrown, so it does not roll back
                            ' the database changes.
                            WriteErrLog.WriteErrLog(Ex, False)
                        End Try
                    End If
                Else
                    '会員ファイル存在チェック
                    If ExistFile Then
                        DeleteFileName = IO.Path.ChangeExtension(FileName, ".rpx")
                        Try
                            System.IO.File.Delete(DeleteFileName)
                        Catch Ex As Exception
                            WriteErrLog.WriteErrLog(Ex, False)
                        End Try
                    End If
                End If
                '既存報告書出力ファイル(BackUpファイル)を確認し、存在した場合は削除します。
                ExistFile = fnc.CheckPrintformExist(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, Menu_Link, Fnc420107M28P01V01.FileType.RPXBACK_FILE, Delete_flg)
                If Delete_flg Then
                    '最新ファイルの削除処理
                    If ExistFile Then
                        DeleteFileName = IO.Path.ChangeExtension(YozenFileName, ".rpx.backup")
                        Try
                            System.IO.File.Delete(DeleteFileName)
                        Catch Ex As Exception
                            WriteErrLog.WriteErrLog(Ex, False)
                        End Try
                    End If
                Else
                    '会員ファイル存在チェック
                    If ExistFile Then
                        DeleteFileName = IO.Path.ChangeExtension(FileName, ".rpx.backup")
                        Try
                            System.IO.File.Delete(DeleteFileName)
                        Catch Ex As Exception
                            WriteErrLog.WriteErrLog(Ex, False)
                        End Try
                    End If
                End If
                ' For copy numbers other than "0", the rpx named by MOTO_RPX_NM in the default
                ' folder is copied to the name given by SK_RPX_NM in the member folder. Only the
                ' text before the first dot of each name is kept, so "base.v2.rpx" gives "base".
                If Not copyNo.Equals("0") Then
                    Dim dt As DataTable = T070SepDefLdgShtMstHer.GetReportFileName(_selectRowData("comprint_no").ToString, _selectRowData("comprint_eda_no").ToString)
                    If dt.Rows.Count > 0 Then
                        If SystemContext.LoginGroupID.Trim <> String.Empty Then
                            Dim GroupRpxPath As String = String.Empty
                            'グループPG起動時は、グループ共通のrpx書込み先をパスに設定
                            GroupRpxPath = fnc.GetFilePath2(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, False)
                            ' When a group is logged in, the target folder is created if it does
                            ' not exist before the copy.
                            If Not IO.Directory.Exists(GroupRpxPath) Then
                                IO.Directory.CreateDirectory(GroupRpxPath)
                            End If
                        End If

                        Dim motoName As String = dt.Rows(0).Item("MOTO_RPX_NM").ToString.Split("."c)(0)
                        Dim sakiName As String = dt.Rows(0).Item("SK_RPX_NM").ToString.Split("."c)(0)

                        Dim defaultPath As String = fnc.GetDefaultPath
                        ' File.Copy without overwrite throws if the target already exists, and the
                        ' Catch below then rolls back the database work.
                        System.IO.File.Copy(defaultPath & motoName & ".rpx", KaiinRpxPath & sakiName & ".rpx")
                    End If
                End If
            End If
            ' Commit comes after all file operations, so any exception that escapes them rolls
            ' back the whole save.
            da.Commit()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' DialogResult is set before Dispose so the caller can see the save succeeded.
            Me.Dispose()
        Catch ex As Exception
            da.Rollback()
            Throw ex
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Answering No keeps the dialog open. Closing does not save anything.
        If MessageBox.Show(MessageManger.GetMessage("I0742010203"), "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Me.Close()
    End Sub

    Private Sub Frm420107M28P01V01_F02_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dt As New DataTable
        Dim dtData As New DataTable

        txtReportNM.Text = _selectRowData("report_nm").ToString

        Call setReportImage()

        ' The field list fills the drag-source list box and is also used as the lookup table for
        ' the field-name labels in each row.
        dt = T070MstDefInpOupDbs.GetFieldJaNMData("2")
        lstFreeItem.DataSource = dt
        lstFreeItem.DisplayMember = "field_janm"
        dtData = T070SepDefLdgShtMstBDw.GetInitData(_selectRowData)
        Dim originRow As Integer = 0
        Dim addEditNoRow As Integer

        ' Each detail row becomes one row control, stacked vertically. With a control height of
        ' 30, rows 0, 1 and 2 are placed at y = -1, 28 and 58.
        For row As Integer = originRow To dtData.Rows.Count - 1
            Dim ucItem As New ucSetFreeItem(Me)
            ucItem.Name = UC_FREE_ITEM_AREA + row.ToString()
            If row = 0 Then
                ucItem.Location = New System.Drawing.Point(0, row * ucItem.Size.Height - 1)
            Else
                ucItem.Location = New System.Drawing.Point(0, row * ucItem.Size.Height - 2)
            End If
            ucItem.groupNo = dtData.AsEnumerable.ElementAtOrDefault(row).Item("group_no").ToString
            ucItem.groupEdaNo = dtData.AsEnumerable.ElementAtOrDefault(row).Item("group_eda_no").ToString
            ' group_eda_no "1" marks the first row of a group: its edit box is hidden and forced
            ' on, and its index is remembered. Each later row stores that index as
            ' firstGroupIndex, or 0 if no first row has been seen yet.
            If (ucItem.groupEdaNo = "1") Then
                ucItem.chkItemEdit.Visible = False
                ucItem.chkItemEdit.Checked = True
                ucItem.groupFirstRow = True
                addEditNoRow = row
            Else
                ' edit_kbn is read as "0" or "1" text, with "0" as the fallback for
                ' ReplaceNullValueAsString, and CBool turns it into the checkbox state.
                ucItem.chkItemEdit.Checked = CBool(ReplaceNullValueAsString(dtData.AsEnumerable.ElementAtOrDefault(row).Item("edit_kbn"), "0"))
                ucItem.groupFirstRow = False
            End If
            ucItem.firstGroupIndex = addEditNoRow
            ucItem.lblFreeItemNM.Text = fnc.GetFreeDataField(ucItem.groupNo, ucItem.groupEdaNo)

            Dim targetItemID As String = String.Empty
            Dim foundRow As DataRow = Nothing
            ' The lambda captures targetItemID, so reassigning it before each FirstOrDefault
            ' changes which field is searched. The match ignores case and surrounding spaces.
            Dim predicate As Func(Of DataRow, Boolean) =
                Function(row_) row_("field_nm").ToString.Trim.ToLower.Equals(targetItemID.Trim.ToLower)


            targetItemID = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_map_nm01").ToString
            foundRow = dt.AsEnumerable.FirstOrDefault(predicate)
            ' Stored field names with no match in the field list show as blank labels. The raw
            ' names are still kept in MappingItem below.
            If foundRow IsNot Nothing Then
                ucItem.lblFreeArea0.Text = foundRow("field_janm").ToString.Trim
            Else
                ucItem.lblFreeArea0.Text = String.Empty
            End If
            targetItemID = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_map_nm02").ToString
            foundRow = dt.AsEnumerable.FirstOrDefault(predicate)
            If foundRow IsNot Nothing Then
                ucItem.lblFreeArea1.Text = foundRow("field_janm").ToString.Trim
            Else
                ucItem.lblFreeArea1.Text = String.Empty
            End If
            targetItemID = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_map_nm03").ToString
            foundRow = dt.AsEnumerable.FirstOrDefault(predicate)
            If foundRow IsNot Nothing Then
                ucItem.lblFreeArea2.Text = foundRow("field_janm").ToString.Trim
            Else
                ucItem.lblFreeArea2.Text = String.Empty
            End If
            targetItemID = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_map_nm04").ToString
            foundRow = dt.AsEnumerable.FirstOrDefault(predicate)
            If foundRow IsNot Nothing Then
                ucItem.lblFreeArea3.Text = foundRow("field_janm").ToString.Trim
            Else
                ucItem.lblFreeArea3.Text = String.Empty
            End If
            ucItem.MappingItem("item_map_nm01") = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_map_nm01").ToString
            ucItem.MappingItem("item_map_nm02") = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_map_nm02").ToString
            ucItem.MappingItem("item_map_nm03") = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_map_nm03").ToString
            ucItem.MappingItem("item_map_nm04") = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_map_nm04").ToString

            ucItem.txtFreeArea0.Text = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_leteral01").ToString
            ucItem.txtFreeArea1.Text = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_leteral02").ToString
            ucItem.txtFreeArea2.Text = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_leteral03").ToString
            ucItem.txtFreeArea3.Text = dtData.AsEnumerable.ElementAtOrDefault(row).Item("item_leteral04").ToString

            ucItem.chkItemBreak0.Checked = CBool(ReplaceNullValueAsString(dtData.AsEnumerable.ElementAtOrDefault(row).Item("break_kbn01"), "0"))
            ucItem.chkItemBreak1.Checked = CBool(ReplaceNullValueAsString(dtData.AsEnumerable.ElementAtOrDefault(row).Item("break_kbn02"), "0"))
            ucItem.chkItemBreak2.Checked = CBool(ReplaceNullValueAsString(dtData.AsEnumerable.ElementAtOrDefault(row).Item("break_kbn03"), "0"))

            ucItem.fontName = dtData.AsEnumerable.ElementAtOrDefault(row).Item("font_nm").ToString
            ucItem.fontSize = dtData.AsEnumerable.ElementAtOrDefault(row).Item("font_size").ToString
            ucItem.fontBold = CBool(ReplaceNullValueAsString(dtData.AsEnumerable.ElementAtOrDefault(row).Item("bold_kbn"), "0"))
            ucItem.fontItalic = CBool(ReplaceNullValueAsString(dtData.AsEnumerable.ElementAtOrDefault(row).Item("italic_kbn"), "0"))
            ucItem.fontUnderline = CBool(ReplaceNullValueAsString(dtData.AsEnumerable.ElementAtOrDefault(row).Item("underline_kbn"), "0"))

            ' Runs after all five font values are set. The control is then added to the panel and
            ' to the list, so the save path sees it in load order.
            ucItem.ComplexFontInfo()
            pnlFreeItemArea.Controls.Add(ucItem)
            _lstFreeItemArea.Add(ucItem)

            ucItem.SetControlStatus()
        Next

    End Sub

    Private Sub lstFreeItem_MouseDown(eventSender As System.Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstFreeItem.MouseDown
        ' A drag starts from the item already selected. Its payload is "display name,field name",
        ' for example "Name,field_x", copied into whatever drop target accepts it.
        Dim Button As Integer = eventArgs.Button \ &H100000
        Dim Shift As Integer = System.Windows.Forms.Control.ModifierKeys \ &H10000

        If eventSender IsNot Nothing AndAlso TypeOf eventSender Is System.Windows.Forms.ListBox Then
            Dim lstBox As System.Windows.Forms.ListBox = CType(eventSender, System.Windows.Forms.ListBox)

            Dim selectedItem As Object = lstBox.SelectedItem
            If selectedItem IsNot Nothing AndAlso TypeOf selectedItem Is System.Data.DataRowView Then
                Dim dataRow As System.Data.DataRow = CType(selectedItem, DataRowView).Row
                Dim strSetton As String = String.Format("{0},{1}", dataRow("field_janm").ToString.Trim, dataRow("field_nm").ToString.Trim)
                lstBox.DoDragDrop(strSetton, DragDropEffects.Copy)
            End If
        End If
    End Sub

    Private Sub setReportImage()

        ' Only the part of comprint_no before the first "#" picks the image, so "ABC#2" looks for
        ' ABC.jpg. Names starting with "420107P02R08" use the fixed name 市販タック instead.
        Dim reorder As String = ReplaceNullValueAsString(_selectRowData.Item("comprint_no"), String.Empty)
        Dim report As String = reorder.Split("#"c)(0)


        If report.IndexOf("420107P02R08") = 0 Then
            report = "市販タック"
        End If

        Dim imagePath As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "image")

        ' The "image" folder under the application directory is scanned for the file. GetFiles
        ' throws if that folder does not exist.
        Dim parentFolder As New DirectoryInfo(imagePath)
        Dim files() As FileInfo = parentFolder.GetFiles("*", SearchOption.TopDirectoryOnly)
        Dim fileCheck As Boolean = False
        For Each file As FileInfo In files
            ' The match is on the exact name loaded below, the report and ".jpg".
            If String.Equals(file.Name, report & ".jpg", StringComparison.OrdinalIgnoreCase) Then
                fileCheck = True
                Exit For
            End If
        Next

        If (fileCheck) Then
            ' The file is copied into this Bitmap so that it is not held open.
            Using img As Image = Bitmap.FromFile(imagePath & "\" & report & ".jpg")
                reportImage = New Bitmap(img)
            End Using
            picRegistredPackage.Image = reportImage
            ' The Tag marks the picture box as having a preview. The tooltip handlers need both
            ' this Tag and reportImage before they draw the image.
            picRegistredPackage.Tag = _selectRowData.Item("comprint_no")
        End If
    End Sub
    ''' <summary>
    ''' Frees the bitmap copy made in setReportImage when the dialog goes away.
    ''' </summary>
    Private Sub Frm420107M28P01V01_F02_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If reportImage IsNot Nothing Then
            reportImage.Dispose()
            reportImage = Nothing
        End If
    End Sub
    Private Sub toolTip1_Popup(sender As Object, e As PopupEventArgs) Handles ToolTip1.Popup

        If e.AssociatedControl.Tag IsNot Nothing AndAlso Me.reportImage IsNot Nothing Then

            ' Stores the text size, widened by the padding, for the Draw handler. The tooltip then
            ' grows to text height plus image height and to whichever is wider. For example, text
            ' 60x20 and image 300x200 give a stored size of 80x20 and a tooltip of 300x220.
            Me.imageSize = e.ToolTipSize
            Me.imageSize.Width += IMAGE_PADDING

            Dim height As Integer = e.ToolTipSize.Height + Me.reportImage.Size.Height
            Dim width As Integer = e.ToolTipSize.Width + IMAGE_PADDING
            If width < Me.reportImage.Size.Width Then
                width = Me.reportImage.Size.Width
            End If

            e.ToolTipSize = New Size(width, height)
        End If
    End Sub
    Private Sub toolTip1_Draw(sender As Object, e As DrawToolTipEventArgs) Handles ToolTip1.Draw
        If e.AssociatedControl.Tag IsNot Nothing AndAlso Me.reportImage IsNot Nothing Then
            e.DrawBackground()
            Dim xPadding As Single = 0
            ' The image is centred horizontally only when the text area is wider than the image.
            ' It starts 10 pixels above the bottom of the text area, so with text 20 high it is
            ' drawn from y = 10.
            If Me.imageSize.Width > Me.reportImage.Width Then
                xPadding = (Me.imageSize.Width - Me.reportImage.Width) / 2
            End If
            Dim point1 As New PointF(xPadding, (Me.imageSize.Height - 10))
            e.Graphics.DrawImage(Me.reportImage, point1)
            e.DrawBorder()

            Using sf As StringFormat = New StringFormat
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Center
                sf.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None
                sf.FormatFlags = StringFormatFlags.NoWrap
                ' The text is drawn in the stored text area, shifted 10 pixels right, centred
                ' vertically, with no wrapping and no hotkey underline.
                Dim stringBounds As New Rectangle(New Point(10, 0), Me.imageSize)
                e.Graphics.DrawString(e.ToolTipText, e.Font, SystemBrushes.ActiveCaptionText, stringBounds, sf)
            End Using
        Else
            ' Without a preview, the standard background, border and text are drawn, because
            ' OwnerDraw leaves all painting to this handler.
            e.DrawBackground()
            e.DrawBorder()
            e.DrawText()
        End If
    End Sub
#End Region
End Class
