' Lets the user choose a report, up to six sort columns each with an ascending or descending
' order, picking-list options, a printer and a tray, and then preview or print the report with
' ActiveReports. Choosing a report drives the rest of the screen: it rebinds the six column combos
' from the repository, applies the saved sort and picking defaults, and after start-up reloads
' that report's stored printer, tray and margins. The column combos are kept mutually exclusive
' through dtSortInfo, which remembers each combo's previous choice. PrinterInit stays True until
' InitializeForm ends, so the report handler leaves the first printer load to InitializeForm. A
' validated preview or print fetches data, applies printer, tray and margins, runs the report, and
' then saves the current sort and picking choices.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports System.Drawing.Printing
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration


''' <summary>
''' Keeps two sets of printer state: the current choice (PrinterName, TrayCd, TopSpace, LeftSpace)
''' and the stored settings of the selected report (the Def* fields), both reloaded whenever the
''' report changes after start-up.
''' </summary>
Public Class ReportPrintForm
    Inherits Z01I01V01.Forms.BaseSubForm
#Region " Windows フォーム デザイナーで生成されたコード "
    ''' <summary>
    ''' Backlog_112 当画面での子画面閉じる対応  
    ''' </summary>
    ''' <param name="argKANRI_NOList">List<string></param>
    ''' <param name="argStartUpPGID">string</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal argKANRI_NOList As List(Of String), ByVal argStartUpPGID As String)
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'コンポーネント変数の初期化
        GroupName.Text = SystemContext.LoginGroupNM
        Member.Text = SystemContext.ComMemberID
        UserID.Text = SystemContext.LoginUserNM

        'ログイングループ存在しない場合
        If String.IsNullOrEmpty(SystemContext.LoginGroupNM) Then
            ' With no group name the user-name label and its value move up 21 pixels, closing the
            ' gap left by the empty group line.
            lblUserNM.Location = New Point(lblUserNM.Location.X, lblUserNM.Location.Y - 21)
            UserID.Location = New Point(UserID.Location.X, UserID.Location.Y - 21)
        End If

        ' The caller's list is kept by reference and is not copied, so later changes the caller
        ' makes to it are seen here.
        lstKANRI_NO = argKANRI_NOList
        startUpPGID = argStartUpPGID

    End Sub

#End Region

    ''' <summary>
    ''' Created in Initialize; every data read and settings save on this screen goes through it, so
    ''' it must exist before InitializeForm binds the report list.
    ''' </summary>
    Private service As LabelReportRepository = Nothing

    ''' <summary>
    ''' True only while btnPreview_Click runs, and set back to False when that handler finishes.
    ''' </summary>
    Private _IsPreview As Boolean = False 'プレビューかの判断用フラグ

    ''' <summary>
    ''' One row per column combo (ID, COL_DBNM) holding the value the combo had before its latest
    ''' change. cmbColumn_SelectedIndexChanged reads it to know which column to give back to the
    ''' other combos. It is Nothing while a report is being rebound, which turns that lookup off.
    ''' </summary>
    Private dtSortInfo As DataTable = Nothing '現在の並べ替え情報

    Public lstKANRI_NO As List(Of String) = Nothing
    Public startUpPGID As String = String.Empty


#Region "初期処理"
    '   frmの初期化処理
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        '初期処理
        PrinterInit = True

        service = New LabelReportRepository(Me)

        '   Enter遷移
        m_Controls.Add(cmbReportNM)
        ' Each sort slot is added as column combo, then Asc, then Desc, slots 1 to 6 in turn,
        ' followed by the picking check boxes.
        m_Controls.Add(cmbColumn1)
        m_Controls.Add(rdoOrder1Asc)
        m_Controls.Add(rdoOrder1Desc)
        m_Controls.Add(cmbColumn2)
        m_Controls.Add(rdoOrder2Asc)
        m_Controls.Add(rdoOrder2Desc)
        m_Controls.Add(cmbColumn3)
        m_Controls.Add(rdoOrder3Asc)
        m_Controls.Add(rdoOrder3Desc)
        m_Controls.Add(cmbColumn4)
        m_Controls.Add(rdoOrder4Asc)
        m_Controls.Add(rdoOrder4Desc)
        m_Controls.Add(cmbColumn5)
        m_Controls.Add(rdoOrder5Asc)
        m_Controls.Add(rdoOrder5Desc)
        m_Controls.Add(cmbColumn6)
        m_Controls.Add(rdoOrder6Asc)
        m_Controls.Add(rdoOrder6Desc)
        m_Controls.Add(chkPRINT_NO)
        m_Controls.Add(chkHOREI_SBT)
        m_Controls.Add(chkKOSHIN_YMD)
        m_Controls.Add(chkTOROKU_YMD)
        m_Controls.Add(chkHASSOU_YMD)
        m_Controls.Add(chkGOIRAI_KOKYAKU_NM)
        m_Controls.Add(chkTSUISEKI_NO)
        m_Controls.Add(chkOKYAKUSAMA_KANRI_NO)
        m_Controls.Add(chkSHIWAKE_NO)
        m_Controls.Add(chkHAITEN_CD)

    End Sub

    '   画面の初期化
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()

        '   印刷帳票一覧取得発票名選択用のデータセットを用意する
        cmbReportNM.ValueMember = "RPT_CD"
        ' Display and value members are set before DataSource so the list binds with RPT_NM and
        ' RPT_CD from the start. Binding can select the first report and run
        ' cmbReportNM_SelectedIndexChanged, which skips its own printer lookup because PrinterInit
        ' is still True.
        cmbReportNM.DisplayMember = "RPT_NM"
        cmbReportNM.DataSource = service.GetReportNM()

        ' An empty report list leaves the printer name, tray and margins at their empty or zero
        ' values.
        If cmbReportNM.SelectedValue IsNot Nothing Then
            Dim strReportID As String = Core.ReplaceNullValueAsString(cmbReportNM.SelectedValue, String.Empty).Trim
            Dim dtPrinterSetting As DataTable = EntT070MstPrintrStg.SelectPrinterSettingData(strReportID, "0")

            If dtPrinterSetting.Rows.Count > 0 Then
                PrinterName = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("printer_nm"), String.Empty)
                TrayCd = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("tray_cd"), String.Empty)
                TrayName = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("tray_nm"), String.Empty)

                ' Decimal.TryParse writes back into the Integer field, and the value is then
                ' divided by ten and rounded by CInt, which rounds halves to even: a stored 15
                ' gives 2, 25 gives 2, 32 gives 3. print passes the result to CmToInch, so it is
                ' used as whole centimetres.
                Dim shtTopSpace As String = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("yohaku_top"), String.Empty)
                If Decimal.TryParse(shtTopSpace, TopSpace) Then
                    Me.TopSpace = CInt(TopSpace / 10D)
                Else
                    ' An empty or non-numeric value gives a zero margin.
                    TopSpace = 0
                End If

                Dim shtLeftSpace As String = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("yohaku_left"), String.Empty)
                If Decimal.TryParse(shtLeftSpace, LeftSpace) Then
                    Me.LeftSpace = CInt(LeftSpace / 10D)
                Else
                    LeftSpace = 0
                End If

                ' The Def* copies are the report's stored settings. print compares against them to
                ' decide whether the stored margins still apply, and unchecking
                ' chkChangePrintEnabled returns the combos to them.
                DefPrinterName = PrinterName
                DefTrayCd = TrayCd
                DefTrayName = TrayName
                DefTopSpace = TopSpace
                DefLeftSpace = LeftSpace
            End If
        End If

        'プリンタコンボの貼付け
        '----------------------------------------------------------------------------------------------------------
        PrinterList = T070MstPrintrStg.GetPrinterList()
        ' PrinterList has one row per printer and tray, so the printer combo is given a list with
        ' each name once. The name serves as both value and display text.
        Dim view As New DataTable
        view.Columns.Add("printer_nm")
        view.Columns.Add("printer_name")
        For Each dr As DataRow In PrinterList.Rows
            '同一項目
            If view.Select("printer_nm = '" & SqlHelper.ConvertSingleQuot(Core.ReplaceNullValueAsString(dr("printer_nm"), String.Empty)) & "'").Length = 0 Then
                Dim newrow As DataRow = view.NewRow
                newrow("printer_nm") = dr("printer_nm")
                newrow("printer_name") = dr("printer_nm")
                view.Rows.Add(newrow)
                view.AcceptChanges()

            End If
        Next
        cmbPrinterName.DataSource = view
        cmbPrinterName.DisplayMember = "printer_name"
        cmbPrinterName.ValueMember = "printer_nm"

        ' The tray list is filled by the direct call below because the SelectedValueChanged
        ' handler is attached only afterwards. That call selects the first tray, which the stored
        ' TrayCd then replaces.
        cmbPrinterName.SelectedValue = PrinterName

        'トレイ変更イベント呼出
        PrinterNameSelectedChanged(Nothing, Nothing)

        cmbTrayName.SelectedValue = TrayCd

        'トレイ名選択変更イベント追加
        AddHandler Me.cmbPrinterName.SelectedValueChanged, New EventHandler(AddressOf PrinterNameSelectedChanged)

        '初期処理復元
        PrinterInit = False

    End Sub

#End Region


#Region "ボタン処理"
    ''' <summary>
    ''' 画面をクリアします
    ''' </summary>
    Protected Overrides Sub ClearControlsValue()
        ' Unchecks the picking check boxes and clears all six order-button pairs, while the column
        ' combos keep their selections. Only direct children of grpPickingList whose type is
        ' exactly CheckBoxEx are unchecked.
        Dim chk As CheckBoxEx = Nothing
        For Each ctrl As Z01I01V01.Controls.IControlEx In grpPickingList.Controls
            If ctrl.GetType.Equals(GetType(Z01I01V01.Controls.CheckBoxEx)) Then
                chk = CType(ctrl, CheckBoxEx)
                chk.Checked = False
            End If

        Next

        For i As Integer = 1 To 6
            SetSort(i, String.Empty)
        Next
    End Sub

    ''' <summary>
    ''' チェック処理関数
    ''' </summary>
    ''' <param name="argControl">対象のデータコントロール</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CheckItem(ByVal argControl As Z01I01V01.Controls.IControlEx) As Boolean

        ' Only the Asc button of each sort slot triggers a check, and every other control passes.
        ' A slot fails when a column is chosen but neither Asc nor Desc is set: column 3 chosen
        ' with no order shows E0742019034 and returns False. An empty column with no order passes.
        Select Case argControl.Id
            Case rdoOrder1Asc.Id
                '主キー必須チェック(order1)
                If Not CType(rdoOrder1Asc, RadioButton).Checked And Not CType(rdoOrder1Desc, RadioButton).Checked _
                    And Not String.IsNullOrEmpty(cmbColumn1.SelectedValue.ToString) Then

                    MessageBox.Show(MessageManger.GetMessage("E0742019034"), _
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
            Case rdoOrder2Asc.Id
                '主キー必須チェック(order2)
                If Not CType(rdoOrder2Asc, RadioButton).Checked And Not CType(rdoOrder2Desc, RadioButton).Checked _
                    And Not String.IsNullOrEmpty(cmbColumn2.SelectedValue.ToString) Then

                    MessageBox.Show(MessageManger.GetMessage("E0742019034"), _
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
            Case rdoOrder3Asc.Id
                '主キー必須チェック(order3)
                If Not CType(rdoOrder3Asc, RadioButton).Checked And Not CType(rdoOrder3Desc, RadioButton).Checked _
                    And Not String.IsNullOrEmpty(cmbColumn3.SelectedValue.ToString) Then

                    MessageBox.Show(MessageManger.GetMessage("E0742019034"), _
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
            Case rdoOrder4Asc.Id
                '主キー必須チェック(order4)
                If Not CType(rdoOrder4Asc, RadioButton).Checked And Not CType(rdoOrder4Desc, RadioButton).Checked _
                    And Not String.IsNullOrEmpty(cmbColumn4.SelectedValue.ToString) Then


                    MessageBox.Show(MessageManger.GetMessage("E0742019034"), _
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
            Case rdoOrder5Asc.Id
                '主キー必須チェック(order5)
                If Not CType(rdoOrder5Asc, RadioButton).Checked And Not CType(rdoOrder5Desc, RadioButton).Checked _
                    And Not String.IsNullOrEmpty(cmbColumn5.SelectedValue.ToString) Then

                    MessageBox.Show(MessageManger.GetMessage("E0742019034"), _
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
            Case rdoOrder6Asc.Id
                '主キー必須チェック(order6)
                If Not CType(rdoOrder6Asc, RadioButton).Checked And Not CType(rdoOrder6Desc, RadioButton).Checked _
                    And Not String.IsNullOrEmpty(cmbColumn6.SelectedValue.ToString) Then

                    MessageBox.Show(MessageManger.GetMessage("E0742019034"), _
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return False
                End If
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Runs the whole output path: fetch data, settle printer, tray and margins from the combos,
    ''' configure the report, run it, then show the viewer or send the report to the printer. It
    ''' returns early with a message when there is no data, no printer or a failed run, and it
    ''' reports nothing back to its callers.
    ''' </summary>
    Private Sub print(ByVal isPreview As Boolean)

        Dim data As DataTable = service.GetReportData()

        Dim report As CustomReportBase = Nothing

        ' With no rows the method stops here, before any printer handling.
        If data.Rows.Count = 0 Then
            MessageBox.Show(MessageManger.GetMessage("I0742010202"), "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim strReportID As String = CStr(cmbReportNM.SelectedValue)
        Dim shtPrintDiv As String = "0"

        'プリンタ名保持
        '--------------------------------------------------------------------
        If Not cmbPrinterName.SelectedIndex = -1 Then
            PrinterName = Core.ReplaceNullValueAsString(cmbPrinterName.SelectedValue, String.Empty)
        End If

        'トレイコード保持
        '--------------------------------------------------------------------
        If Not cmbTrayName.SelectedIndex = -1 Then
            TrayCd = Core.ReplaceNullValueAsString(cmbTrayName.SelectedValue, String.Empty)
            TrayName = cmbTrayName.Text
        End If

        ' Integer Nothing is 0. If either the printer or the tray differs from the stored default,
        ' both margins become zero; otherwise the stored margins are used.
        If Not PrinterName.Equals(DefPrinterName) Or Not TrayCd.Equals(DefTrayCd) Then
            TopSpace = Nothing
            LeftSpace = Nothing
        Else
            TopSpace = DefTopSpace
            LeftSpace = DefLeftSpace
        End If
        ' TrayCd is used as a position in the printer's PaperSources. A code that is not an
        ' integer, such as an empty string, gives -1, and the paper source is then left unchanged.
        Dim intTray As Integer = 0
        If Not TryParse(Of Integer)(TrayCd, intTray) Then
            intTray = -1
        End If


        ' Checked after the margins are settled; an empty printer name stops here with
        ' E0742019065.
        If PrinterName.Equals(String.Empty) Then
            'プリンタ選択してください
            MessageBox.Show(MessageManger.GetMessage("E0742019065", New String() {"プリンタ"}), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Printing the background image is turned on by CONSTANT01 being 1 in setting row ("41",
        ' "1"). A missing row or a null value leaves it off.
        Dim backgroundPrintFlg As Boolean = False
        Dim dr As DataRow = T070SigStgMst.FindByPrimaryKey("41", "1")
        If Not dr Is Nothing Then
            backgroundPrintFlg = Core.ReplaceNullValueAsString(dr("CONSTANT01"), "0").Trim.Equals("1")
        End If


        report = service.CreateReport()
        If Not report Is Nothing Then
            If PrinterName <> "" Then
                report.Document.Printer.PrinterSettings.PrinterName = PrinterName
                If intTray <> -1 Then
                    ' The tray index must lie within the printer's PaperSources collection.
                    CType(report.Document.Printer, PrintDocument).DefaultPageSettings.PaperSource = report.Document.Printer.PrinterSettings.PaperSources(intTray)
                End If

            End If

            ' A preview always shows the background image; printing shows it only when the setting
            ' flag is on.
            report.ShowBackgroundImage = isPreview Or backgroundPrintFlg

            report.IsPreview = isPreview

            ' The margins are whole centimetres here, zero when the printer or tray was changed,
            ' and are converted to inches for the report.
            report.MarginTop = ActiveReport.CmToInch(CDec(TopSpace))
            report.MarginLeft = ActiveReport.CmToInch(CDec(LeftSpace))

            report.DataSource = data
            Try
                ' If the run fails during a preview, it is tried once more with the printer name
                ' cleared so the preview can still be laid out. A second failure, or any failure
                ' while printing, shows E0742019066 and ends without output.
                report.Run()
            Catch ex As Exception
                If isPreview Then
                    Try
                        report.Document.Printer.PrinterName = ""
                        report.Run()
                    Catch exPrint As Exception
                        MessageBox.Show(MessageManger.GetMessage("E0742019066", New String() {"プレビュー処理"}), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Return
                    End Try
                Else
                    MessageBox.Show(MessageManger.GetMessage("E0742019066", New String() {"印刷処理"}), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Return
                End If
            End Try

            If isPreview Then
                FrmPrintPreview.ShowViewer(report)
            Else
                ' The completion message is shown as soon as Print returns.
                report.Document.Print(False, False, True)
                MessageBox.Show(MessageManger.GetMessage("I0742010205", New String() {"印刷処理"}), "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' CheckGroup must pass before anything runs. After print, UpdSetting saves the sort and
    ''' picking choices even when print stopped early with no data, no printer or a failed run.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        _IsPreview = True
        If CheckGroup() Then
            print(True)
            '印刷設定更新
            UpdSetting()
        End If
        _IsPreview = False
    End Sub

    ''' <summary>
    ''' Same flow as preview, but the report goes straight to the printer and _IsPreview stays
    ''' False.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        If CheckGroup() Then
            print(False)
            '印刷設定更新
            UpdSetting()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the screen for the chosen report: column combos, sort defaults, picking options
    ''' and, after start-up, the report's printer settings. SelectedItem is cast to DataRowView, so
    ''' the combo must be bound to table data.
    ''' </summary>
    Private Sub cmbReportNM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReportNM.SelectedIndexChanged
        Dim drSelected As DataRow = CType(cmbReportNM.SelectedItem, DataRowView).Row
        Dim boolPicking As Boolean = drSelected("PICKING_KBN").ToString = "1"
        Dim chk As CheckBoxEx = Nothing
        ' dtSortInfo is cleared before rebinding, so cmbColumn_SelectedIndexChanged finds no
        ' previous value to give back if it fires while the combos are rebound.
        ClearControlsValue()
        dtSortInfo = Nothing

        Dim dtColumn As DataTable = service.GetReportColumn()
        '項目１
        cmbColumn1.ValueMember = "COL_DBNM"
        cmbColumn1.DisplayMember = "COL_NM"
        ' Each combo gets its own copy because cmbColumn_SelectedIndexChanged removes and adds
        ' rows per combo; a shared table would change all six lists at once.
        cmbColumn1.DataSource = dtColumn.Copy

        '項目２
        cmbColumn2.ValueMember = "COL_DBNM"
        cmbColumn2.DisplayMember = "COL_NM"
        cmbColumn2.DataSource = dtColumn.Copy

        '項目３
        cmbColumn3.ValueMember = "COL_DBNM"
        cmbColumn3.DisplayMember = "COL_NM"
        cmbColumn3.DataSource = dtColumn.Copy

        '項目４
        cmbColumn4.ValueMember = "COL_DBNM"
        cmbColumn4.DisplayMember = "COL_NM"
        cmbColumn4.DataSource = dtColumn.Copy

        '項目5
        cmbColumn5.ValueMember = "COL_DBNM"
        cmbColumn5.DisplayMember = "COL_NM"
        cmbColumn5.DataSource = dtColumn.Copy

        '項目6
        cmbColumn6.ValueMember = "COL_DBNM"
        cmbColumn6.DisplayMember = "COL_NM"
        cmbColumn6.DataSource = dtColumn.Copy

        ' Records each combo's selection right after binding and before the defaults are applied.
        ' These become the previous values for the next change.
        dtSortInfo = New DataTable
        dtSortInfo.Columns.Add("ID")
        dtSortInfo.Columns.Add("COL_DBNM")
        dtSortInfo.Rows.Add(cmbColumn1.Id, cmbColumn1.SelectedValue.ToString)
        dtSortInfo.Rows.Add(cmbColumn2.Id, cmbColumn2.SelectedValue.ToString)
        dtSortInfo.Rows.Add(cmbColumn3.Id, cmbColumn3.SelectedValue.ToString)
        dtSortInfo.Rows.Add(cmbColumn4.Id, cmbColumn4.SelectedValue.ToString)
        dtSortInfo.Rows.Add(cmbColumn5.Id, cmbColumn5.SelectedValue.ToString)
        dtSortInfo.Rows.Add(cmbColumn6.Id, cmbColumn6.SelectedValue.ToString)

        Dim dt As DataTable = service.GetReportDefaultSetting()
        Dim cmb As DropDown
        For Each dr As DataRow In dt.Rows
            ' sort_no picks the combo by name, with null meaning slot 1, and COL_NM becomes its
            ' value, which can run the column handler and remove that column from the other lists.
            ' The saved order_type is then applied to the same slot: sort_no 2 with DESC fills
            ' cmbColumn2 and checks rdoOrder2Desc.
            cmb = CType(grpCommon.Controls("cmbColumn" & Core.ReplaceNullValueAsInteger(dr("sort_no"), 1).ToString), DropDown)
            cmb.Value = Core.ReplaceNullValueAsString(dr("COL_NM"), String.Empty)
            SetSort(Core.ReplaceNullValueAsInteger(dr("sort_no"), 1), Core.ReplaceNullValueAsString(dr("order_type"), String.Empty))
        Next


        ' PICKING_KBN equal to 1 enables the picking options, and the report code decides which
        ' boxes are usable. The two R12 codes disable SHIWAKE_NO and HAITEN_CD, R11 disables
        ' TSUISEKI_NO and OKYAKUSAMA_KANRI_NO, and any other picking report enables all four.
        If boolPicking Then
            grpPickingList.Enabled = True
            If drSelected("RPT_CD").ToString.Trim = "420107I01R12_2" Or drSelected("RPT_CD").ToString.Trim = "420107I01R12_1" Then

                chkSHIWAKE_NO.Enabled = False
                chkHAITEN_CD.Enabled = False
                chkTSUISEKI_NO.Enabled = True
                chkOKYAKUSAMA_KANRI_NO.Enabled = True
            ElseIf drSelected("RPT_CD").ToString.Trim() = "420107I01R11" Then

                chkSHIWAKE_NO.Enabled = True
                chkHAITEN_CD.Enabled = True
                chkTSUISEKI_NO.Enabled = False
                chkOKYAKUSAMA_KANRI_NO.Enabled = False

            Else
                chkSHIWAKE_NO.Enabled = True
                chkHAITEN_CD.Enabled = True
                chkTSUISEKI_NO.Enabled = True
                chkOKYAKUSAMA_KANRI_NO.Enabled = True

            End If
            ' Each check box's Tag names the column of the settings row that holds its state, so
            ' every Tag must be a column of that table. A value of 1 checks the box; anything
            ' else, or null, unchecks it. With several rows the last row decides.
            Dim dtPicking As DataTable = service.GetPickingDefaultSetting()
            For Each dr As DataRow In dtPicking.Rows
                For Each ctrl As Z01I01V01.Controls.IControlEx In grpPickingList.Controls
                    If ctrl.GetType.Equals(GetType(Z01I01V01.Controls.CheckBoxEx)) Then
                        chk = CType(ctrl, CheckBoxEx)
                        chk.Checked = Core.ReplaceNullValueAsString(dr(chk.Tag.ToString), "0") = "1"
                    End If

                Next
            Next

        Else
            ' Non-picking reports disable the group; its boxes were already unchecked by
            ' ClearControlsValue.
            grpPickingList.Enabled = False
        End If

        ' After start-up, a report change reloads that report's stored printer, tray and margins
        ' with the same rules as InitializeForm. When no setting row exists, the previous printer,
        ' tray and Def* values stay.
        If Not PrinterInit Then

            Dim strReportID As String = Core.ReplaceNullValueAsString(cmbReportNM.SelectedValue, String.Empty).Trim
            Dim dtPrinterSetting As DataTable = EntT070MstPrintrStg.SelectPrinterSettingData(strReportID, "0")

            If dtPrinterSetting.Rows.Count > 0 Then
                PrinterName = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("printer_nm"), String.Empty)
                TrayCd = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("tray_cd"), String.Empty)
                TrayName = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("tray_nm"), String.Empty)

                Dim shtTopSpace As String = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("yohaku_top"), String.Empty)
                If Decimal.TryParse(shtTopSpace, TopSpace) Then

                    Me.TopSpace = CInt(TopSpace / 10D)
                Else
                    TopSpace = 0
                End If

                Dim shtLeftSpace As String = Core.ReplaceNullValueAsString(dtPrinterSetting.Rows(0)("yohaku_left"), String.Empty)
                If Decimal.TryParse(shtLeftSpace, LeftSpace) Then
                    Me.LeftSpace = CInt(LeftSpace / 10D)
                Else
                    LeftSpace = 0
                End If

                DefPrinterName = PrinterName
                DefTrayCd = TrayCd
                DefTrayName = TrayName
                DefTopSpace = TopSpace
                DefLeftSpace = LeftSpace

                ' The printer is set first, then the tray list is rebuilt for it, then the stored
                ' tray is selected.
                cmbPrinterName.SelectedValue = PrinterName

                'トレイ変更イベント呼出
                PrinterNameSelectedChanged(Nothing, Nothing)

                cmbTrayName.SelectedValue = TrayCd
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the six sort-column lists mutually exclusive: the newly chosen column leaves the other
    ''' five lists, and the column this combo held before goes back into them. For example,
    ''' cmbColumn1 changes from A to B: drOld is its row holding A, B is removed from lists 2 to 6,
    ''' A's row is copied from list 1 into each of them, and the row is updated to B.
    ''' </summary>
    Private Sub cmbColumn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbColumn1.SelectedIndexChanged, cmbColumn2.SelectedIndexChanged, cmbColumn3.SelectedIndexChanged, cmbColumn4.SelectedIndexChanged, cmbColumn5.SelectedIndexChanged, cmbColumn6.SelectedIndexChanged

        Dim cmbCell As DropDown = CType(sender, DropDown)
        Dim drOld As DataRow = Nothing

        If Not dtSortInfo Is Nothing Then
            ' drOld is found only when the recorded value differs from the new one, so an event
            ' that repeats the same selection puts nothing back into the other lists.
            drOld = (From dr As DataRow In dtSortInfo Where dr("ID").ToString = cmbCell.Id And Not dr("COL_DBNM").ToString = cmbCell.SelectedValue.ToString Select dr).FirstOrDefault
        End If

        For i As Integer = 1 To 6
            Dim cmb As DropDown = CType(grpCommon.Controls("cmbColumn" & i.ToString), DropDown)

            '自分のコントロール　又は　最初の表示
            If cmbCell.Id = cmb.Id Or cmb.DataSource Is Nothing Then

                '選択が空の場合ソート順を初期化する
                If String.IsNullOrEmpty(cmbCell.SelectedValue.ToString) Then
                    SetSort(i, String.Empty)
                End If
                Continue For
            End If


            ' An empty selection matches nothing here, so the blank entry stays in every list.
            Dim cmbDrop As DataRow = (From dr As DataRow In CType(cmb.DataSource, DataTable) Where dr("COL_DBNM").ToString = cmbCell.SelectedValue.ToString And Not String.IsNullOrEmpty(cmbCell.SelectedValue.ToString) Select dr).FirstOrDefault

            If Not cmbDrop Is Nothing Then
                CType(cmb.DataSource, DataTable).Rows.Remove(cmbDrop)
            End If

            If Not drOld Is Nothing Then
                If Not String.IsNullOrEmpty(drOld("COL_DBNM").ToString) Then
                    ' The old column's row is taken from this combo's own list, which relies on
                    ' that list still holding it. ImportRow appends the row, so the column comes
                    ' back at the end of each list.
                    CType(cmb.DataSource, DataTable).ImportRow((From dr As DataRow In CType(cmbCell.DataSource, DataTable) Where dr("COL_DBNM").ToString = drOld("COL_DBNM") Select dr).FirstOrDefault())
                End If
            End If
        Next

        If Not drOld Is Nothing Then
            ' Recorded only after the loop, because the loop needs the old value.
            drOld("COL_DBNM") = cmbCell.SelectedValue.ToString
        End If

    End Sub

    ''' <summary>
    ''' Saves the sort settings as rows of (view_name, col_name, sort_no, order_type), skipping
    ''' empty slots and numbering the rest in order: with slots 1 and 3 filled, the rows get sort_no
    ''' 1 and 2. view_name is the combo's Value and col_name its bound COL_DBNM. Picking settings
    ''' are saved only while the picking group is enabled.
    ''' </summary>
    Private Sub UpdSetting()
        Dim sortNo As Integer = 1
        Dim cmb As DropDown
        Dim dtSetting As New DataTable

        dtSetting.Columns.Add("view_name")
        dtSetting.Columns.Add("col_name")
        dtSetting.Columns.Add("sort_no")
        dtSetting.Columns.Add("order_type")
        For i As Integer = 1 To 6
            cmb = CType(grpCommon.Controls("cmbColumn" & i.ToString), DropDown)
            If Not String.IsNullOrEmpty(CStr(cmb.Value)) Then
                dtSetting.Rows.Add(cmb.Value, cmb.SelectedValue.ToString, sortNo, GetSort(i))
                sortNo += 1
            End If
        Next

        service.UpdReportSetting(dtSetting)

        If grpPickingList.Enabled Then
            service.UpdPickingSetting()
        End If

    End Sub

    ''' <summary>
    ''' Finds pnlOrderN in grpCommon and its rdoOrderNAsc and rdoOrderNDesc buttons by name, so
    ''' these names must match the slot number. Returns ASC, DESC, or an empty string when neither
    ''' button is checked.
    ''' </summary>
    Private Function GetSort(ByVal index As Integer) As String
        Dim pan As Panel = CType(grpCommon.Controls("pnlOrder" & index.ToString), Panel)
        Dim radAsc As RadioButtonEx = CType(pan.Controls("rdoOrder" & index.ToString & "Asc"), RadioButtonEx)
        Dim radDesc As RadioButtonEx = CType(pan.Controls("rdoOrder" & index.ToString & "Desc"), RadioButtonEx)
        If radAsc.Checked Then
            Return "ASC"
        ElseIf radDesc.Checked Then
            Return "DESC"
        Else
            Return String.Empty
        End If
    End Function

    Private Sub SetSort(ByVal index As Integer, ByVal argSortType As String)
        Dim pan As Panel = CType(grpCommon.Controls("pnlOrder" & index.ToString), Panel)
        Dim radAsc As RadioButtonEx = CType(pan.Controls("rdoOrder" & index.ToString & "Asc"), RadioButtonEx)
        Dim radDesc As RadioButtonEx = CType(pan.Controls("rdoOrder" & index.ToString & "Desc"), RadioButtonEx)
        ' Only the exact trimmed strings ASC and DESC set a button; anything else, including lower
        ' case or empty, clears both.
        Select Case argSortType.Trim
            Case "ASC"
                radAsc.Checked = True
                radDesc.Checked = False
            Case "DESC"
                radAsc.Checked = False
                radDesc.Checked = True
            Case Else
                radAsc.Checked = False
                radDesc.Checked = False

        End Select

    End Sub

    ''' <summary>
    ''' The printer and tray combos can be edited only while this box is checked. Unchecking
    ''' restores the stored printer and then the stored tray. The printer goes first because the
    ''' handler attached in InitializeForm rebuilds the tray list when the printer changes.
    ''' </summary>
    Private Sub chkChangePrintEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChangePrintEnabled.CheckedChanged
        cmbPrinterName.Enabled = chkChangePrintEnabled.Checked
        cmbTrayName.Enabled = chkChangePrintEnabled.Checked

        '初期化状態
        If Not chkChangePrintEnabled.Checked Then
            '初期プリンタ取得してコンボへ設定する
            cmbPrinterName.SelectedValue = DefPrinterName
            '初期プリンタに設定されているトレイを取得してコンボへ設定する
            cmbTrayName.SelectedValue = DefTrayCd

        End If

    End Sub

    ''' <summary>
    ''' Builds the tray list from the PrinterList rows of the selected printer and selects the first
    ''' tray. With no printer selected, or no matching rows, the list is empty and nothing is
    ''' selected. Callers that need a particular tray set it after this call, and the direct calls
    ''' pass Nothing, which is ignored.
    ''' </summary>
    Private Sub PrinterNameSelectedChanged(ByVal sender As Object, ByVal e As EventArgs)
        'プリンタに設定されているトレイを取得してコンボへ設定する
        Dim trayRow() As DataRow = PrinterList.Select("printer_nm = '" & SqlHelper.ConvertSingleQuot(Core.ReplaceNullValueAsString(cmbPrinterName.SelectedValue, String.Empty)) & "'")
        Dim view As New DataTable
        view.Columns.Add("tray_cd")
        view.Columns.Add("tray_nm")
        For Each dr As DataRow In trayRow
            Dim newrow As DataRow = view.NewRow
            newrow("tray_cd") = dr("tray_cd")
            newrow("tray_nm") = dr("tray_nm")
            view.Rows.Add(newrow)
        Next
        view.AcceptChanges()
        cmbTrayName.DataSource = view
        cmbTrayName.DisplayMember = "tray_nm"
        cmbTrayName.ValueMember = "tray_cd"

        If view.Rows.Count > 0 Then
            cmbTrayName.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Finds T's public static TryParse(String, ByRef T) by reflection and calls it, with the
    ''' parsed value coming back through the argument array. Returns True and the value on success.
    ''' On failure, or when T has no such method, it returns False and sets res to T's default: "3"
    ''' gives True and 3, while "" gives False and 0.
    ''' </summary>
    Private Function TryParse(Of T As {Structure, IComparable, IFormattable, IConvertible, IComparable(Of T), IEquatable(Of T)})(ByVal value As String, ByRef res As T) As Boolean
        Dim ret As Boolean = False
        Dim targetType As T = Nothing
        Dim v As T = targetType
        Dim tt As Type = v.GetType
        Dim staticBind As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public
        Dim mPTypes() As Type = {GetType(String), v.GetType.MakeByRefType}
        Dim mModifier As New Reflection.ParameterModifier(2)
        mModifier(0) = False  '1つめの引数は参照渡しされない
        mModifier(1) = True '2つめの引数は参照渡しされる
        'TryParseというメソッドを取得
        Dim m As Reflection.MethodInfo = tt.GetMethod("TryParse", staticBind, Nothing, mPTypes, New Reflection.ParameterModifier() {mModifier})

        If (Not m Is Nothing) Then

            Dim objParams() As Object = {value, v}
            Dim canParse As Object = m.Invoke(Nothing, objParams)

            If (TypeOf (canParse) Is Boolean) AndAlso CBool(canParse) Then
                v = CType(objParams(1), T)
                ret = True
            End If

        End If

        res = v
        Return ret
    End Function
#End Region

#Region " プリンタ印刷用変数 "

    'プリンタ名
    Private PrinterName As String = String.Empty
    'トレイコード
    Private TrayCd As String = String.Empty
    'トレイ名
    Private TrayName As String = String.Empty
    'イニシャルTOP余白
    Private TopSpace As Integer = 0
    ''' <summary>
    ''' Left margin in whole centimetres, converted like TopSpace; print sets both margins to zero
    ''' when the printer or tray differs from the stored one.
    ''' </summary>
    Private LeftSpace As Integer = 0

    'サーバー（DB）からのプリンタ名
    Private DefPrinterName As String = String.Empty
    'サーバー（DB）からのトレイコード
    Private DefTrayCd As String = String.Empty
    'サーバー（DB）からの定型トレイ名
    Private DefTrayName As String = String.Empty
    'サーバー（DB）からのイニシャルTOP余白
    Private DefTopSpace As Integer = 0
    ''' <summary>
    ''' Stored margins of the current report, used again by print only when both printer and tray
    ''' match the stored ones.
    ''' </summary>
    Private DefLeftSpace As Integer = 0

    'プリンター情報
    Private PrinterList As DataTable = Nothing
#End Region

    ''' <summary>
    ''' True from construction until the end of InitializeForm; while it is set,
    ''' cmbReportNM_SelectedIndexChanged leaves printer loading to InitializeForm.
    ''' </summary>
    Private PrinterInit As Boolean = True

End Class
