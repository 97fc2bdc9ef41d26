' Drives a screen that gathers from/to filter ranges (invoice type, four date ranges, a
' processing-date pair and three number ranges), checks each pair and hands consolidation or its
' release to ConsolidationService. The constructors set up SystemContext and create the service
' and ConsolidationLogic objects. Initialize registers the controls and fills the header labels,
' and InitializeForm clears the inputs and rebinds the dropdowns through ConsolidationLogic.
' CheckItem overrides the base form's per-item check with a from-to ordering test. Both action
' buttons run CheckGroup first, then call ShuyakuProcess with "1" or "2" and turn its -1/0/1
' result into a message.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

Public Class ConsolidationForm
    Inherits BaseSubForm

#Region "定数定義"
    ''' <summary>フォームID定数</summary>
    ''' <remarks></remarks>
    Public Const FORM_ID As String = "420107H06P01V01"
    ''' <summary>フォーム名称定数</summary>
    ''' <remarks></remarks>
    Public Const FORM_NM As String = "集約処理"
#End Region

#Region "フィールド"
    ''' <summary>サービスクラス</summary>
    ''' <remarks></remarks>
    Private service As ConsolidationService = Nothing
    ''' <summary>ファンクションクラス</summary>
    ''' <remarks></remarks>
    Private fnc As ConsolidationLogic = Nothing
#End Region

#Region "初期処理"
    ''' <summary>初期処理</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        ' The base initialization runs before the controls are registered here. Each From/To pair
        ' is added next to each other in m_Controls.
        MyBase.Initialize()

        '各コントロールのID設定(タブ順に合わせて順に設定)
        m_Controls.Add(drpOkurijyoShubetu)      '送り状種別
        m_Controls.Add(edTorokuBiFrom)          '登録日
        m_Controls.Add(edTorokuBiTo)            '登録日
        m_Controls.Add(edHasoYoteiBiFrom)       '発送予定日
        m_Controls.Add(edHasoYoteiBiTo)         '発送予定日
        m_Controls.Add(edShukaKigenBiFrom)      '出荷期限日
        m_Controls.Add(edShukaKigenBiTo)        '出荷期限日
        m_Controls.Add(edTouchakuKigenBiFrom)   '到着期限日
        m_Controls.Add(edTouchakuKigenBiTo)     '到着期限日
        m_Controls.Add(drpShoriBiFrom)          '処理日
        m_Controls.Add(drpShoriBiTo)            '処理日
        m_Controls.Add(txtOyakusamaSenYouBangoFrom)     'お客様専用番号
        m_Controls.Add(txtOyakusamaSenYouBangoTo)       'お客様専用番号
        m_Controls.Add(txtJyuChuBangouFrom)             '受注番号
        m_Controls.Add(txtJyuChuBangouTo)               '受注番号
        m_Controls.Add(txtOmoiawaseiBangoFrom)          'お問い合わせ番号
        m_Controls.Add(txtOmoiawaseiBangoTo)            'お問い合わせ番号
        m_Controls.Add(btnShuyakuJyoken)                '集約条件
        m_Controls.Add(btnExit)                         '戻る
        m_Controls.Add(btnKaijyo)                       '解除
        m_Controls.Add(btnShuyaku)                      '集約

        ' The header is filled from the logged-in context: member ID, group name when present, and
        ' user name.
        Member.Text = SystemContext.ComMemberID
        ''２サブシステム目から、グループコードは無い
        If SystemContext.LoginGroupID.Trim = String.Empty Then
            ' When the login group ID is blank after trimming, the group label and value are
            ' hidden. The user name label and value are then shifted up 20 pixels to close the gap
            ' they leave.
            lblGroup.Visible = False
            GroupName.Visible = False
            lblUserNM.Location = New System.Drawing.Point(lblUserNM.Location.X, lblUserNM.Location.Y - 20)
            UserID.Location = New System.Drawing.Point(UserID.Location.X, UserID.Location.Y - 20)
        Else
            GroupName.Text = SystemContext.LoginGroupNM
        End If

        ' The window title is the same FORM_NM constant that the action buttons pass into their
        ' messages.
        Me.Text = FORM_NM

        UserID.Text = SystemContext.LoginUserNM
    End Sub

    ''' <summary>フォーム初期処理</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeForm()
        ' The base form setup runs first and the control values are cleared next. Only then are
        ' the dropdown sources rebound, so the freshly bound lists are not wiped by the clear.
        MyBase.InitializeForm()
        Me.ClearControlsValue()
        InitializeField()
    End Sub

    ''' <summary>コンボボックス・日付コントロール・メッセージFLGの初期化</summary>
    ''' <remarks></remarks>
    Public Sub InitializeField()
        ' Value and display columns are set before DataSource, so the binding picks them up at
        ' once.
        drpOkurijyoShubetu.ValueMember = "comprint_no"
        drpOkurijyoShubetu.DisplayMember = "report_type_nm"
        '送り状種別　設定
        Dim dt As DataTable = T070PrtLblCnfMst.GetOkurijyoShubetuByUserKubn("1")
        ' A blank row is inserted at index 0 so the default selection is empty rather than the
        ' first invoice type from the query.
        Dim dr As DataRow = dt.NewRow
        dr("comprint_no") = String.Empty
        dr("report_type_nm") = String.Empty
        dt.Rows.InsertAt(dr, 0)
        drpOkurijyoShubetu.DataSource = dt

        '処理日 設定
        drpShoriBiFrom.ValueMember = "shori_no"
        drpShoriBiFrom.DisplayMember = "shori_date"
        drpShoriBiTo.ValueMember = "shori_no"
        drpShoriBiTo.DisplayMember = "shori_date"

        ' Processing-date rows are fetched with argument "2" and reshaped by the logic class into
        ' a table that has shori_no and shori_date columns. Those are the columns that the blank
        ' row and the dropdown members use.
        dt = T070AdmShoriNo.GetShoriBiData("2")
        Dim dtModel As DataTable = fnc.GetShoriDtModel(dt)
        dr = dtModel.NewRow
        dr("shori_no") = String.Empty
        dr("shori_date") = String.Empty
        dtModel.Rows.InsertAt(dr, 0)
        drpShoriBiFrom.DataSource = dtModel
        ' The To dropdown gets a copy of the table. Two ComboBoxes bound to the same DataTable
        ' share one CurrencyManager and would always show the same selection.
        drpShoriBiTo.DataSource = dtModel.Copy
    End Sub
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' 画面起動処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'システム情報の初期化～失敗したら処理を終了する
        If Not SystemContext.Initialize Then
            ' If system initialization fails, the constructor returns early and service and fnc
            ' stay Nothing.
            Exit Sub
        End If

        service = New ConsolidationService(Me)
        ' The parameterless constructor always uses start mode 0. The other constructor passes its
        ' argStartMode through.
        service.StartMode = 0
        fnc = New ConsolidationLogic(Me)
    End Sub

    ''' <summary>
    ''' 画面起動処理
    ''' </summary>
    ''' <param name="argProgramId">プログラムID</param>
    ''' <param name="argStartMode">起動画面モード</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal argProgramId As String, ByVal argStartMode As Integer)

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'システム情報の初期化～失敗したら処理を終了する
        If Not SystemContext.Initialize Then
            Exit Sub
        End If

        service = New ConsolidationService(Me)
        service.StartMode = argStartMode
        fnc = New ConsolidationLogic(Me)
    End Sub
#End Region

#Region "入力チェック用メソッド"
    ''' <summary>コントロールの説明プロパティを取得する処理</summary>
    ''' <param name="control">入力チェックを行うコントロール</param>
    ''' <returns>コントロールの説明プロパティ</returns>
    ''' <remarks></remarks>
    Private Function ControlComGetter(ByVal control As IControlEx) As String

        ' Types are matched exactly with GetType.Equals, so a control derived from one of these
        ' classes falls through to the final empty string.
        If control.GetType.Equals(GetType(EditText)) Then
            Return DirectCast(control, EditText).Text

        ElseIf control.GetType.Equals(GetType(EditNumber)) Then
            Return DirectCast(control, EditNumber).Text

        ElseIf control.GetType.Equals(GetType(EditDate)) Then
            Return DirectCast(control, EditDate).Text

        ElseIf control.GetType.Equals(GetType(DropDown)) Then
            ' A dropdown with no selected value returns "" instead of calling ToString on Nothing.
            ' A CheckBoxEx maps to "1" or "0".
            If DirectCast(control, DropDown).SelectedValue Is Nothing Then
                Return ""
            Else
                Return DirectCast(control, DropDown).SelectedValue.ToString

            End If

        ElseIf control.GetType.Equals(GetType(CheckBoxEx)) Then
            If DirectCast(control, CheckBoxEx).Checked = True Then
                Return "1"
            Else
                Return "0"
            End If

        End If

        Return ""
    End Function

    ''' <summary>項目個別チェック処理</summary>
    ''' <param name="argControl">チェック対象のコントロール</param>
    ''' <returns>チェック結果</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CheckItem(ByVal argControl As IControlEx) As Boolean

        ' Leaving either end of a pair checks the whole pair. The check runs only when both sides
        ' are filled, and RangeCheck returning True means the range is invalid. In that case,
        ' message E0742019211 is shown with the field name twice and the item fails.
        Select Case argControl.Id
            Case edTorokuBiFrom.Id, edTorokuBiTo.Id
                If edTorokuBiFrom.Text <> String.Empty And edTorokuBiTo.Text <> String.Empty Then
                    ' Slashes are stripped from both date texts before they are compared, so
                    ' "a/b/c" is compared as "abc".
                    If fnc.RangeCheck(edTorokuBiFrom.Text.Replace("/", ""), edTorokuBiTo.Text.Replace("/", "")) Then
                        Dim msg As String = "E0742019211"
                        MessageBox.Show(MessageManger.GetMessage(msg, "登録日", "登録日"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
            Case edHasoYoteiBiFrom.Id, edHasoYoteiBiTo.Id
                If edHasoYoteiBiFrom.Text <> String.Empty And edHasoYoteiBiTo.Text <> String.Empty Then
                    If fnc.RangeCheck(edHasoYoteiBiFrom.Text.Replace("/", ""), edHasoYoteiBiTo.Text.Replace("/", "")) Then
                        Dim msg As String = "E0742019211"
                        MessageBox.Show(MessageManger.GetMessage(msg, "発送予定日", "発送予定日"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
            Case edShukaKigenBiFrom.Id, edShukaKigenBiTo.Id
                If edShukaKigenBiFrom.Text <> String.Empty And edShukaKigenBiTo.Text <> String.Empty Then
                    If fnc.RangeCheck(edShukaKigenBiFrom.Text.Replace("/", ""), edShukaKigenBiTo.Text.Replace("/", "")) Then
                        Dim msg As String = "E0742019211"
                        MessageBox.Show(MessageManger.GetMessage(msg, "出荷期限日", "出荷期限日"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
            Case edTouchakuKigenBiFrom.Id, edTouchakuKigenBiTo.Id
                If edTouchakuKigenBiFrom.Text <> String.Empty And edTouchakuKigenBiTo.Text <> String.Empty Then
                    If fnc.RangeCheck(edTouchakuKigenBiFrom.Text.Replace("/", ""), edTouchakuKigenBiTo.Text.Replace("/", "")) Then
                        Dim msg As String = "E0742019211"
                        MessageBox.Show(MessageManger.GetMessage(msg, "到着期限日", "到着期限日"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
            Case drpShoriBiFrom.Id, drpShoriBiTo.Id
                ' The processing-date pair compares the SelectedValue (shori_no), not the
                ' displayed date. A Nothing value becomes "", so the blank first row skips the
                ' check.
                If Core.ReplaceNullValueAsString(drpShoriBiFrom.SelectedValue, "") <> String.Empty And Core.ReplaceNullValueAsString(drpShoriBiTo.SelectedValue, "") <> String.Empty Then
                    If fnc.RangeCheck(Core.ReplaceNullValueAsString(drpShoriBiFrom.SelectedValue, ""), Core.ReplaceNullValueAsString(drpShoriBiTo.SelectedValue, "")) Then
                        Dim msg As String = "E0742019211"
                        MessageBox.Show(MessageManger.GetMessage(msg, "処理日", "処理日"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
            Case txtOyakusamaSenYouBangoFrom.Id, txtOyakusamaSenYouBangoTo.Id
                If txtOyakusamaSenYouBangoFrom.Text <> String.Empty And txtOyakusamaSenYouBangoTo.Text <> String.Empty Then
                    ' Number ranges are passed as raw text, with no slash stripping.
                    If fnc.RangeCheck(txtOyakusamaSenYouBangoFrom.Text, txtOyakusamaSenYouBangoTo.Text) Then
                        Dim msg As String = "E0742019211"
                        MessageBox.Show(MessageManger.GetMessage(msg, "お客様専用番号", "お客様専用番号"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
            Case txtJyuChuBangouFrom.Id, txtJyuChuBangouTo.Id
                If txtJyuChuBangouFrom.Text <> String.Empty And txtJyuChuBangouTo.Text <> String.Empty Then
                    If fnc.RangeCheck(txtJyuChuBangouFrom.Text, txtJyuChuBangouTo.Text) Then
                        Dim msg As String = "E0742019211"
                        MessageBox.Show(MessageManger.GetMessage(msg, "受注番号", "受注番号"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
            Case txtOmoiawaseiBangoFrom.Id, txtOmoiawaseiBangoTo.Id
                If txtOmoiawaseiBangoFrom.Text <> String.Empty And txtOmoiawaseiBangoTo.Text <> String.Empty Then
                    If fnc.RangeCheck(txtOmoiawaseiBangoFrom.Text, txtOmoiawaseiBangoTo.Text) Then
                        Dim msg As String = "E0742019211"
                        MessageBox.Show(MessageManger.GetMessage(msg, "お問い合わせ番号", "お問い合わせ番号"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
        End Select

        ' Any control not listed, or a pair with an empty side, passes.
        Return True
    End Function

#End Region

#Region "ボタンイベント"
    ''' <summary>
    ''' 戻るボタンクリック時処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        '終了
        Me.Close()
    End Sub

    ''' <summary>
    ''' 集約処理条件ボタンクリック時処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub btnShuyakuJyoken_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShuyakuJyoken.Click
        ' The option form receives this screen's FORM_ID. This form stays hidden while the modal
        ' dialog is open and reappears after the dialog closes.
        Dim fm As New jp.pelrora.LabelPrintClient.M29P01V01.OptionForm(FORM_ID)
        Me.Hide()
        fm.ShowDialog()
        Me.Show()
    End Sub

    ''' <summary>
    ''' 集約ボタンクリック時処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub btnShuyaku_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShuyaku.Click
        'チェックあり
        If Me.CheckGroup() = False Then
            ' A failed group check stops here, before any call to the service.
            Exit Sub
        End If

        ' Mode "1" runs consolidation. A result of -1 shows an error with the form name, 0 reports
        ' that no target data was found, and 1 shows the completion message. Any other return
        ' value shows nothing.
        Select Case service.ShuyakuProcess("1")
            Case -1
                'エラー
                Dim Msg As String = "E0742019013"
                MessageBox.Show(MessageManger.GetMessage(Msg, FORM_NM), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 0
                'データなし
                Dim Msg As String = "E0742019210"
                MessageBox.Show(MessageManger.GetMessage(Msg, "集約対象データ"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 1
                '完了メッセージ
                Dim Msg As String = "I0742010205"
                MessageBox.Show(MessageManger.GetMessage(Msg, FORM_NM), "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Sub

    ''' <summary>
    ''' 解除ボタンクリック時処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    ''' <remarks></remarks>
    Private Sub btnKaijyo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKaijyo.Click
        'チェックあり
        If Me.CheckGroup() = False Then
            Exit Sub
        End If

        ' Mode "2" runs the release through the same service call. The result codes map to
        ' messages in the same way, only with release-specific labels.
        Select Case service.ShuyakuProcess("2")
            Case -1
                'エラー
                Dim Msg As String = "E0742019013"
                MessageBox.Show(MessageManger.GetMessage(Msg, FORM_NM), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 0
                'データなし
                Dim Msg As String = "E0742019210"
                MessageBox.Show(MessageManger.GetMessage(Msg, "集約解除対象データ"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 1
                '完了メッセージ
                Dim Msg As String = "I0742010205"
                ' The completion message ID is the same as for consolidation; only its argument
                ' names the release process.
                MessageBox.Show(MessageManger.GetMessage(Msg, "集約解除処理"), "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Sub
#End Region

End Class
