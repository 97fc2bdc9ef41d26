' Edits system settings on two tabs: sixteen drop-downs and two numeric fields loaded from one
' settings row, and a grid of summary conditions bound to a DataTable. Service calls load and save
' the data, while the OptionFunctions helper keeps snapshots of each tab so that leaving a tab
' with unsaved changes asks for confirmation. Initialize registers controls and shows the login
' details. InitializeForm then fills the drop-downs, snapshots tab one, and loads both the fields
' and the grid. The save button writes whichever tab is shown, and the tab Selecting handler uses
' formId and msgFlg to skip prompts for tab changes that the code makes itself.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Windows.Forms

''' <summary>
''' システム設定、コントロールマスタ
''' </summary>
''' <remarks></remarks>
Partial Public Class OptionForm

#Region "定数宣言"
  ''' <summary>フォームID</summary>
  Public Const FORM_ID As String = "420107M29P01V01"
  ''' <summary>フォーム名</summary>
  Public Const FORM_NM As String = "システム設定"
#End Region

#Region "プライベート変数"
  '*********************************
  '*  プライベート変数             *
  '*********************************
  ''' <summary>サービス</summary>
  Private service As Svc420107M29P01V01 = Nothing
  ''' <summary>ファンクション</summary>
  Private fnc As OptionFunctions = Nothing
  ''' <summary>
  ''' Set just before the code itself changes MainTab.SelectedIndex after a cancelled prompt, so the
  ''' Selecting event raised by that change returns at once instead of prompting again; the handler
  ''' clears it on that pass.
  ''' </summary>
  Private msgFlg As Boolean = False
  ''' <summary>フォームID</summary>
  Private formId As String = String.Empty
#End Region

#Region "Publicプロパティ"
  ''' <summary>
  ''' Values of the tab-one fields as last loaded, kept as strings. InitializeField fills them when
  ''' the settings row is found and writes them back into the controls when it is not; before any
  ''' successful load they are Nothing.
  ''' </summary>
  Public oldField1 As String
  Public oldField2 As String
  Public oldField3 As String
  Public oldField4 As String
  Public oldField5 As String
  Public oldField6 As String
  Public oldField7 As String
  Public oldField8 As String
  Public oldField9 As String
  Public oldField10 As String
  Public oldField11 As String
  Public oldField12 As String
  Public oldField13 As String
  Public oldField14 As String
  Public oldField15 As String
  Public oldField16 As String
  Public oldField17 As String
  Public oldField18 As String
#End Region

#Region "初期処理"
  ''' <summary>
  ''' Builds a new service instance, registers the editable controls and both buttons in the base
  ''' class's m_Controls list, and shows the member, group and user of the current login.
  ''' </summary>
  Protected Overrides Sub Initialize()
    MyBase.Initialize()
    service = New Svc420107M29P01V01(Me)

    Me.m_Controls.Add(Me.cmbField1)
    Me.m_Controls.Add(Me.cmbField4)
    Me.m_Controls.Add(Me.cmbField7)
    Me.m_Controls.Add(Me.cmbField10)
    Me.m_Controls.Add(Me.cmbField11)
    Me.m_Controls.Add(Me.cmbField12)
    Me.m_Controls.Add(Me.cmbField13)
    Me.m_Controls.Add(Me.cmbField14)
    Me.m_Controls.Add(Me.cmbField15)
    Me.m_Controls.Add(Me.cmbField16)
    Me.m_Controls.Add(Me.numField17)
    Me.m_Controls.Add(Me.numField18)
    Me.m_Controls.Add(Me.cmbField2)
    Me.m_Controls.Add(Me.cmbField3)
    Me.m_Controls.Add(Me.cmbField5)
    Me.m_Controls.Add(Me.cmbField6)
    Me.m_Controls.Add(Me.cmbField8)
    Me.m_Controls.Add(Me.cmbField9)
    Me.m_Controls.Add(Me.btnLogin)
    Me.m_Controls.Add(Me.btnExit)

    Me.Member.Text = Configuration.SystemContext.ComMemberID
    ' With no group chosen at login, the group label and name are hidden and the user label and
    ' name move up 25 pixels to fill the gap; otherwise the group name is shown.
    If Configuration.SystemContext.LoginGroupID.Trim = String.Empty Then
      'グループを選択しないでログインした場合
      lblGroup.Visible = False
      GroupName.Visible = False
      lblUserNM.Location = New Point(lblUserNM.Location.X, lblUserNM.Location.Y - 25)
      UserID.Location = New Point(UserID.Location.X, UserID.Location.Y - 25)
    Else
      GroupName.Text = Configuration.SystemContext.LoginGroupNM
    End If
    Me.Text = FORM_NM
    Me.UserID.Text = Configuration.SystemContext.LoginUserNM
  End Sub
  ''' <summary>
  ''' Order matters here: the drop-downs get their items before InitializeField sets SelectedValue,
  ''' and CloneOptChangeTab01 runs before InitializeField loads the saved values.
  ''' </summary>
  Protected Overrides Sub InitializeForm()
    MyBase.InitializeForm()
    '
    '*******************************
    '*  クライアント共通処理       *
    '*******************************
    Me.ClearControlsValue()
    '

    Me.cmbField1.SetItems()
    Me.cmbField2.SetItems()
    Me.cmbField3.SetItems()
    Me.cmbField4.SetItems()
    Me.cmbField5.SetItems()
    Me.cmbField6.SetItems()
    Me.cmbField7.SetItems()
    Me.cmbField8.SetItems()
    Me.cmbField9.SetItems()
    Me.cmbField10.SetItems()
    Me.cmbField11.SetItems()
    Me.cmbField12.SetItems()
    Me.cmbField13.SetItems()
    Me.cmbField14.SetItems()
    Me.cmbField15.SetItems()
    Me.cmbField16.SetItems()

    ' コントロールマスタ/TAB完了時の比較処理
    fnc.CloneOptChangeTab01()
    '
    ' 初期処理を行う。(画面分)
    '
    InitializeField()

    InitialzeFlexGrid()

  End Sub

  Public Sub InitializeField()

    ' When opened with a form ID the second tab is selected. The Selecting event this raises sees
    ' formId set, clears it and returns without a prompt, so the jump happens only on the first
    ' call.
    If formId <> String.Empty Then
      MainTab.SelectedIndex = 1
    End If

    Dim ret As DataRow
    ' Reads the single settings row. A null column becomes an empty string for the drop-downs and
    ' 0 for the two numeric fields; for example, a null field17 shows as 0 and is remembered as
    ' "0".
    ret = Me.service.FindByPrimaryKey()

    If ret IsNot Nothing Then
      Me.cmbField1.SelectedValue = Core.ReplaceNullValueAsString(ret("field1"), String.Empty)
      Me.cmbField2.SelectedValue = Core.ReplaceNullValueAsString(ret("field2"), String.Empty)
      Me.cmbField3.SelectedValue = Core.ReplaceNullValueAsString(ret("field3"), String.Empty)
      Me.cmbField4.SelectedValue = Core.ReplaceNullValueAsString(ret("field4"), String.Empty)
      Me.cmbField5.SelectedValue = Core.ReplaceNullValueAsString(ret("field5"), String.Empty)
      Me.cmbField6.SelectedValue = Core.ReplaceNullValueAsString(ret("field6"), String.Empty)
      Me.cmbField7.SelectedValue = Core.ReplaceNullValueAsString(ret("field7"), String.Empty)
      Me.cmbField8.SelectedValue = Core.ReplaceNullValueAsString(ret("field8"), String.Empty)
      Me.cmbField9.SelectedValue = Core.ReplaceNullValueAsString(ret("field9"), String.Empty)
      Me.cmbField10.SelectedValue = Core.ReplaceNullValueAsString(ret("field10"), String.Empty)
      Me.cmbField11.SelectedValue = Core.ReplaceNullValueAsString(ret("field11"), String.Empty)
      Me.cmbField12.SelectedValue = Core.ReplaceNullValueAsString(ret("field12"), String.Empty)
      Me.cmbField13.SelectedValue = Core.ReplaceNullValueAsString(ret("field13"), String.Empty)
      Me.cmbField14.SelectedValue = Core.ReplaceNullValueAsString(ret("field14"), String.Empty)
      Me.cmbField15.SelectedValue = Core.ReplaceNullValueAsString(ret("field15"), String.Empty)
      Me.cmbField16.SelectedValue = Core.ReplaceNullValueAsString(ret("field16"), String.Empty)
      Me.numField17.Value = Core.ReplaceNullValueAsLong(ret("field17"), 0)
      Me.numField18.Value = Core.ReplaceNullValueAsLong(ret("field18"), 0)

      ' The snapshot is read back from the controls after assignment, not from the row, so it
      ' records what the controls actually hold.
      oldField1 = Me.cmbField1.SelectedValue.ToString()
      oldField2 = Me.cmbField2.SelectedValue.ToString()
      oldField3 = Me.cmbField3.SelectedValue.ToString()
      oldField4 = Me.cmbField4.SelectedValue.ToString()
      oldField5 = Me.cmbField5.SelectedValue.ToString()
      oldField6 = Me.cmbField6.SelectedValue.ToString()
      oldField7 = Me.cmbField7.SelectedValue.ToString()
      oldField8 = Me.cmbField8.SelectedValue.ToString()
      oldField9 = Me.cmbField9.SelectedValue.ToString()
      oldField10 = Me.cmbField10.SelectedValue.ToString()
      oldField11 = Me.cmbField11.SelectedValue.ToString()
      oldField12 = Me.cmbField12.SelectedValue.ToString()
      oldField13 = Me.cmbField13.SelectedValue.ToString()
      oldField14 = Me.cmbField14.SelectedValue.ToString()
      oldField15 = Me.cmbField15.SelectedValue.ToString()
      oldField16 = Me.cmbField16.SelectedValue.ToString()
      oldField17 = Me.numField17.Value.ToString()
      oldField18 = Me.numField18.Value.ToString()
    Else
      ' With no row, the controls get the remembered values back; on the first load these are
      ' still Nothing.
      Me.cmbField1.SelectedValue = Me.oldField1
      Me.cmbField2.SelectedValue = Me.oldField2
      Me.cmbField3.SelectedValue = Me.oldField3
      Me.cmbField4.SelectedValue = Me.oldField4
      Me.cmbField5.SelectedValue = Me.oldField5
      Me.cmbField6.SelectedValue = Me.oldField6
      Me.cmbField7.SelectedValue = Me.oldField7
      Me.cmbField8.SelectedValue = Me.oldField8
      Me.cmbField9.SelectedValue = Me.oldField9
      Me.cmbField10.SelectedValue = Me.oldField10
      Me.cmbField11.SelectedValue = Me.oldField11
      Me.cmbField12.SelectedValue = Me.oldField12
      Me.cmbField13.SelectedValue = Me.oldField13
      Me.cmbField14.SelectedValue = Me.oldField14
      Me.cmbField15.SelectedValue = Me.oldField15
      Me.cmbField16.SelectedValue = Me.oldField16
      Me.numField17.Value = Me.oldField17
      Me.numField18.Value = Me.oldField18
    End If

    '電話帳機能
    Dim dr As DataRow = Entity.T070MemberDic.GetCurrentComMemberInfo()
    '会社電話帳機能使用
    If DBHelper.GetString(dr("tel_dic_use_kbn")) <> "1" Then
      ' Unless the member's tel_dic_use_kbn is "1", six drop-downs and their labels are hidden.
      ' The hidden drop-downs are still read and sent when tab one is saved.
      Me.lblField5.Visible = False
      Me.cmbField2.Visible = False
      Me.lblField7.Visible = False
      Me.cmbField3.Visible = False
      Me.lblField2.Visible = False
      Me.cmbField5.Visible = False
      Me.lblField4.Visible = False
      Me.cmbField6.Visible = False
      Me.lblField15.Visible = False
      Me.cmbField8.Visible = False
      Me.lblField13.Visible = False
      Me.cmbField9.Visible = False
    End If

  End Sub

  ''' <summary>
  ''' Makes report_type_nm read-only and gives fourteen columns a lookup map built anew for each
  ''' column from the same 料金計算区分 key. It then binds the grid to the summary table from the service,
  ''' which replaces the previous DataTable and drops any unsaved grid edits.
  ''' </summary>
  Public Sub InitialzeFlexGrid()

    Me.frgGrid.Cols("report_type_nm").AllowEditing = False
    Me.frgGrid.Cols("shuyaku_kbn").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("okyakusama_kanri_no").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("haisoyoteidd_ymd").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("goirai_kokyaku_key_cd").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("goirai_kokyaku_nm").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("goirai_tel").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("goirai_adr").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("otodoke_kokyaku_key_cd").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("otodoke_kokyaku_nm").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("otodoke_tel").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("otodoke_adr").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("haitatsushitei_ymd").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("kiji1").DataMap = Me.fnc.GetComboHash("料金計算区分", False)
    Me.frgGrid.Cols("kiji2").DataMap = Me.fnc.GetComboHash("料金計算区分", False)

    Me.frgGrid.DataSource = Me.service.GetCndSummary()
  End Sub
#End Region

#Region "コンストラクタ"
  ''' <summary>
  ''' コンストラクタ
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    If Not Configuration.SystemContext.Initialize() Then
      ' If the system context fails to initialize, the constructor returns before creating service
      ' and fnc, leaving both Nothing.
      Return
    End If
    '
    '
    service = New Svc420107M29P01V01(Me)
    '
    fnc = New OptionFunctions(Me)
  End Sub
  ''' <summary>
  ''' コンストラクタ(メニューから直接起動用)
  ''' </summary>
  ''' <param name="argFormId">前画面の遷移名ID</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal argFormId As String)

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    If Not Configuration.SystemContext.Initialize() Then
      Return
    End If
    '
    '
    service = New Svc420107M29P01V01(Me)
    '
    fnc = New OptionFunctions(Me)
    ' A non-empty ID makes InitializeField open on the second tab and lets the first Selecting
    ' event pass through without a prompt.
    formId = argFormId
  End Sub
#End Region

#Region "Privateメソッド"
  ''' <summary>
  ''' コントロール値取得
  ''' </summary>
  ''' <param name="control">対象コントロール</param>
  ''' <returns>コントロールの値</returns>
  ''' <remarks></remarks>
  Private Function ControlComGetter(ByVal control As Controls.IControlEx) As String


    ' Matches exact runtime types only, so a subclass of any listed control falls through to the
    ' empty string. A drop-down with no selection also gives "", and a check box maps to "1" or
    ' "0".
    If control.GetType.Equals(GetType(EditText)) Then
      Return CType(control, EditText).Text
    ElseIf control.GetType.Equals(GetType(EditNumber)) Then
      Return CType(control, EditNumber).Text
    ElseIf control.GetType.Equals(GetType(EditDate)) Then
      Return CType(control, EditDate).Text
    ElseIf control.GetType.Equals(GetType(DropDown)) Then
      If CType(control, DropDown).SelectedValue Is Nothing Then
        Return ""
      Else
        Return CType(control, DropDown).SelectedValue.ToString
      End If
    ElseIf control.GetType.Equals(GetType(CheckBoxEx)) Then
      If CType(control, CheckBoxEx).Checked Then
        Return "1"
      Else
        Return "0"
      End If
    Else
      Return ""
    End If
  End Function
#End Region

#Region "イベントメソッド"
  ''' <summary>
  ''' 戻るボタン押下処理
  ''' </summary>
  ''' <param name="sender">The source of the event.</param>
  ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
  ''' <remarks></remarks>
  Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

    ' Closes directly; unsaved changes on either tab are not checked here.
    Me.Close()

  End Sub

  ''' <summary>
  ''' 登録処理
  ''' </summary>
  ''' <param name="sender">The source of the event.</param>
  ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
  ''' <remarks></remarks>
  Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
    Dim ret As Boolean = False
    ' Only the tab page on show can take focus, so the save targets the visible tab. Tab one sends
    ' its group check box, sixteen drop-down strings and the numeric fields' text; tab two sends
    ' its check box and the grid's bound DataTable.
    If TabPage1.CanFocus Then
      ret = Me.service.UpdateSysControl( _
                Me.chkGroupUnit01.Checked, _
                Me.ControlComGetter(Me.cmbField1), _
                Me.ControlComGetter(Me.cmbField2), _
                Me.ControlComGetter(Me.cmbField3), _
                Me.ControlComGetter(Me.cmbField4), _
                Me.ControlComGetter(Me.cmbField5), _
                Me.ControlComGetter(Me.cmbField6), _
                Me.ControlComGetter(Me.cmbField7), _
                Me.ControlComGetter(Me.cmbField8), _
                Me.ControlComGetter(Me.cmbField9), _
                Me.ControlComGetter(Me.cmbField10), _
                Me.ControlComGetter(Me.cmbField11), _
                Me.ControlComGetter(Me.cmbField12), _
                Me.ControlComGetter(Me.cmbField13), _
                Me.ControlComGetter(Me.cmbField14), _
                Me.ControlComGetter(Me.cmbField15), _
                Me.ControlComGetter(Me.cmbField16), _
                Me.numField17.Text, _
                Me.numField18.Text _
                )
    Else
      ret = Me.service.UpdateCndSummary( _
              Me.chkGroupUnit02.Checked, _
              CType(Me.frgGrid.DataSource, DataTable))
    End If

    ' On success the saved tab's snapshot is retaken, so the saved values no longer count as
    ' changes when leaving the tab.
    If ret Then
      ' The success and error messages are both looked up by ID from MessageManger, with the same
      ' name passed as their argument.
      Dim tmp As String = MessageManger.GetMessage("I0742010013", {"コントロールマスタ"})
      MessageBox.Show(tmp, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
      ' 保存したTABの比較処理
      If TabPage1.CanFocus Then fnc.CloneOptChangeTab01() Else fnc.CloneOptChangeTab02()
    Else
      Dim tmp As String = MessageManger.GetMessage("E0742019013", {"コントロールマスタ"})
      MessageBox.Show(tmp, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If

  End Sub

  ''' <summary>
  ''' 集約条件変更フラグ設定
  ''' </summary>
  ''' <param name="sender">The source of the event.</param>
  ''' <param name="e">The <see cref="C1.Win.C1FlexGrid.RowColEventArgs" /> instance containing the event data.</param>
  ''' <remarks></remarks>
  Private Sub frgGrid_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles frgGrid.AfterEdit
    ' Any completed edit marks its row with update_kbn "1", whether or not the value changed. The
    ' flag stays in the DataTable that UpdateCndSummary receives.
    Me.frgGrid(e.Row, "update_kbn") = "1"
  End Sub

  ''' <summary>
  ''' Runs on every tab change, including changes the code makes itself. The two early exits consume
  ''' the one-shot formId and msgFlg markers so those programmatic changes do not prompt.
  ''' </summary>
  Private Sub MainTab_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles MainTab.Selecting
    If formId <> String.Empty Then
      formId = String.Empty
      Return
    End If

    If msgFlg Then
      msgFlg = False
      Return
    End If

    ' SelectedIndex already holds the tab being entered. A value of 1 means tab one is being left,
    ' so its changes are checked and a cancel sends the user back to index 0; otherwise tab two's
    ' changes are checked and a cancel returns to index 1.
    If MainTab.SelectedIndex = 1 Then
      If fnc.IsOptChangeTab01 Then
        '完了確認メッセージ
        Dim msg As String = MessageManger.GetMessage("I0742010210", New String() {})
        If MessageBox.Show(msg _
                             , "情報" _
                             , MessageBoxButtons.OKCancel _
                             , MessageBoxIcon.Information _
                             ) <> Windows.Forms.DialogResult.OK Then
          ' Setting SelectedIndex raises Selecting again, and msgFlg makes that nested call return
          ' at once.
          msgFlg = True
          Me.MainTab.SelectedIndex = 0
        Else
          ' After OK, tab one's fields are reloaded from the stored row, so unsaved edits there
          ' are discarded.
          msgFlg = False
          'コントロールマスタTAB完了時に遷移元画面項目初期化
          InitializeField()
        End If
      End If
    Else
      If fnc.IsOptChangeTab02 Then
        '完了確認メッセージ
        Dim msg As String = MessageManger.GetMessage("I0742010210", New String() {})
        If MessageBox.Show(msg _
                             , "情報" _
                             , MessageBoxButtons.OKCancel _
                             , MessageBoxIcon.Information _
                             ) <> Windows.Forms.DialogResult.OK Then

          msgFlg = True
          Me.MainTab.SelectedIndex = 1
        Else
          ' After OK the grid is rebound to fresh data and tab two's snapshot is retaken, so the
          ' discarded edits no longer count as changes.
          msgFlg = False
          '  画面項目に初期値をセット
          InitialzeFlexGrid()

          Me.fnc.CloneOptChangeTab02()
        End If
      End If
    End If

  End Sub

#End Region

End Class
