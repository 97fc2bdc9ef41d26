' Lets the user view and save the mail address, subject and body settings for the logged-in
' member, backed by a MailTextRepository held in service. Either constructor initializes
' SystemContext, fills the identity fields and creates the repository; the base form then calls
' InitializeForm, which fills the lists, resets the controls and loads any stored row through
' SetFormData. SetFormData records in m_ExistedRecord whether a row was found, and btnSubmit_Click
' uses that flag to choose between UpdateData and InsertData before reloading the screen.
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms


Partial Public Class MailSettingsForm
    Inherits BaseSubForm

#Region "変数定義"

    '画面名定数

    Private m_ExistedRecord As Boolean = False

    ''' <summary>
    ''' Public identity fields are set by either constructor once SystemContext.Initialize succeeds,
    ''' and keep their empty defaults when it fails.
    ''' </summary>
    Public LoginGroupId As String = String.Empty
    Public LoginUserId As String = String.Empty
    Public ComMemberId As String = String.Empty
    Public ComPcId As String = String.Empty
    Public LoginUserNm As String = String.Empty

#End Region

#Region "初期化"

    ''' <summary>
    ''' The order matters: lists must be filled before any value is assigned to them,
    ''' ClearControlsValue then resets every control, and SetFormData runs last so a stored row
    ''' overwrites the defaults.
    ''' </summary>
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()

        ' Without a repository the lists cannot be filled and nothing can be saved.
        If service Is Nothing Then
            btnSubmit.Enabled = False
            Exit Sub
        End If

        '会社コード等の初期値設定
        Member.Text = SystemContext.ComMemberID

        ' An empty or blank group ID hides the group row.
        If SystemContext.LoginGroupID.Trim() = String.Empty Then
            lblGroup.Visible = False
            GroupName.Visible = False
            ' Moves the user name label and field up 21 pixels into the space left by the hidden
            ' group row, so the layout has no gap.
            lblUserNM.Location = New System.Drawing.Point(lblUserNM.Location.X, lblUserNM.Location.Y - 21)
            UserID.Location = New System.Drawing.Point(UserID.Location.X, UserID.Location.Y - 21)
        Else
            GroupName.Text = SystemContext.LoginGroupNM
        End If

        Me.Text = FORM_NM

        '担当者
        UserID.Text = SystemContext.LoginUserNM
        ' This label shows the LoginUserNm field set by the constructor, while UserID above shows
        ' SystemContext.LoginUserNM, so the two can differ.
        lblLOGIN_USER_NM.Text = LoginUserNm

        'リストボックス項目設定
        cmbMAIL_ADDRESS_TO.SetItems(service.GetCodeList("38"))
        ' Each combo gets its own call to GetCodeList, so the TO, CC and BCC lists are filled from
        ' three separate calls with the same code.
        cmbMAIL_ADDRESS_CC.SetItems(service.GetCodeList("38"))
        cmbMAIL_ADDRESS_BCC.SetItems(service.GetCodeList("38"))
        cmbMAIL_SUBJECT_DIRECT_SBT.SetItems(service.GetCodeList("39"))
        cmbMAIL_BODY_DIRECT_SBT.SetItems(service.GetCodeList("39"))
        ' All ten body combos are filled from the same code list, so any of them can hold any
        ' entry.
        cmbMAIL_BODY_COMBO01.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO02.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO03.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO04.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO05.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO06.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO07.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO08.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO09.SetItems(service.GetCodeList("40"))
        cmbMAIL_BODY_COMBO10.SetItems(service.GetCodeList("40"))
        cmbMAIL_SUBJECT_KEISHO.SetItems()
        cmbBODY_KEISHO.SetItems()
        ' Runs after the lists are filled so the reset covers them as well.
        MyBase.ClearControlsValue()
        ' The honorific combos default to their first item; for an existing row, SetFormData
        ' replaces this with the stored value.
        cmbMAIL_SUBJECT_KEISHO.SelectedIndex = 0
        cmbBODY_KEISHO.SelectedIndex = 0

        ' Called here and again after each save, so it must also work on a form that is already
        ' filled.
        SetFormData()
    End Sub

#End Region

#Region "コンストラクラタ"

    ''' <summary>
    ''' Writes fixed member, PC, group and user values into SystemContext and fixed login values
    ''' into the public fields before the repository is created.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'システム初期化
        If SystemContext.Initialize() = False Then
            ' On failure the constructor returns before service is created, so service stays
            ' Nothing. InitializeForm then leaves the controls unfilled and disables saving.
            Exit Sub
        End If

        SystemContext.ComMemberID = "001"
        SystemContext.ComPcID = "001"
        ' An empty group ID makes InitializeForm hide the group row, so the group name set on the
        ' next line is not shown.
        SystemContext.LoginGroupID = ""
        SystemContext.LoginGroupNM = "テストグループ"
        SystemContext.LoginUserNM = "試験　花子"
        SystemContext.LoginUserID = "tuser"

        Me.LoginGroupId = "101"
        Me.LoginUserId = "121"
        Me.LoginUserNm = "テスト５"
        Me.ComMemberId = SystemContext.ComMemberID
        Me.ComPcId = SystemContext.ComPcID

        service = New MailTextRepository(Me)
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one leaves SystemContext unchanged, so the
    ''' member, group and user name that InitializeForm reads come from whatever SystemContext
    ''' already holds.
    ''' </summary>
    Public Sub New(ByVal argLOGIN_GROUP_ID As String, _
                   ByVal argLOGIN_USER_ID As String, _
                   ByVal argLOGIN_USER_NM As String, _
                   ByVal argCOM_MEMBER_ID As String, _
                   ByVal argCOM_PC_ID As String)
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'システム初期化
        If SystemContext.Initialize() = False Then
            ' On failure service stays unset and the public fields keep their empty defaults.
            Exit Sub
        End If

        Me.LoginGroupId = argLOGIN_GROUP_ID
        Me.LoginUserId = argLOGIN_USER_ID
        Me.LoginUserNm = argLOGIN_USER_NM
        Me.ComMemberId = argCOM_MEMBER_ID
        Me.ComPcId = argCOM_PC_ID

        service = New MailTextRepository(Me)

    End Sub

#End Region

#Region "入力チェック"
    ''' <summary>
    ''' 共通入力チェック
    ''' </summary>
    ''' <param name="argControl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CheckItem(argControl As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.IControlEx) As Boolean
        ' For these three controls, focus moves straight to a chosen next field and False is
        ' returned, so the base check never runs for them; every other control goes to
        ' MyBase.CheckItem.
        Select Case argControl.Id
            ' After the last subject field, focus goes to the first body field.
            Case txtMAIL_SUBJECT_MEMO2.Id
                txtMAIL_BODY_PREFIX.Focus()
                Return False
            Case cmbBODY_KEISHO.Id
                txtMAIL_BODY_TEXT.Focus()
                Return False
            Case cmbMAIL_BODY_COMBO10.Id
                txtMAIL_BODY_SUFFIX.Focus()
                Return False
            Case Else
                Return MyBase.CheckItem(argControl)
        End Select
    End Function

#End Region

#Region "set form data"
    ''' <summary>
    '''  set form data
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFormData()
        ' Gets the stored settings row; Nothing means none is stored yet, and the controls keep
        ' the values set by InitializeForm.
        Dim oRecord As DataRow = service.GetMstMailText()
        If oRecord Is Nothing Then
            ' Submit will insert rather than update while this stays False.
            m_ExistedRecord = False
            Exit Sub
        End If

        ' Submit will now update rather than insert; after a first insert, the reload through this
        ' method sets the flag once the repository returns the new row.
        m_ExistedRecord = True

        ''''''''送り先メールアドレス
        'TO
        cmbMAIL_ADDRESS_TO.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_address_to"), String.Empty)
        txtMAIL_ADDRESS_TO_FREE.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_address_to_free"), String.Empty)
        'CC
        cmbMAIL_ADDRESS_CC.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_address_cc"), String.Empty)
        txtMAIL_ADDRESS_CC_FREE.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_address_cc_free"), String.Empty)
        'Bcc
        cmbMAIL_ADDRESS_BCC.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_address_bcc"), String.Empty)
        txtMAIL_ADDRESS_BCC_FREE.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_address_bcc_free"), String.Empty)

        ''''''件名
        '先頭付加文章
        txtMAIL_SUBJECT_MEMO1.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_subject_memo1"), String.Empty)
        '定型文
        cmbMAIL_SUBJECT_DIRECT_SBT.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_subject_direct_sbt"), String.Empty)
        '敬称
        cmbMAIL_SUBJECT_KEISHO.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_subject_keisho"), String.Empty)
        '末尾付加文字　
        txtMAIL_SUBJECT_MEMO2.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_subject_memo2"), String.Empty)

        ''''''メール本文
        '先頭文章
        txtMAIL_BODY_PREFIX.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_prefix"), String.Empty)
        '定型文
        cmbMAIL_BODY_DIRECT_SBT.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_direct_sbt"), String.Empty)
        '敬称
        cmbBODY_KEISHO.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_keisho"), String.Empty)
        '本文
        txtMAIL_BODY_TEXT.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text"), String.Empty)

        '本文テキスト01 
        txtMAIL_BODY_TEXT01.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text01"), String.Empty)

        '本文テキスト02
        txtMAIL_BODY_TEXT02.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text02"), String.Empty)

        '本文テキスト03
        txtMAIL_BODY_TEXT03.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text03"), String.Empty)

        '本文テキスト04 
        txtMAIL_BODY_TEXT04.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text04"), String.Empty)

        '本文テキスト05  
        txtMAIL_BODY_TEXT05.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text05"), String.Empty)

        '本文テキスト06 
        txtMAIL_BODY_TEXT06.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text06"), String.Empty)

        '本文テキスト07
        txtMAIL_BODY_TEXT07.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text07"), String.Empty)

        '本文テキスト08
        txtMAIL_BODY_TEXT08.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text08"), String.Empty)

        '本文テキスト09
        txtMAIL_BODY_TEXT09.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text09"), String.Empty)

        '本文テキスト10 
        txtMAIL_BODY_TEXT10.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_text10"), String.Empty)

        '本文（コンボボックス01～10）
        cmbMAIL_BODY_COMBO01.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo01"), String.Empty).Trim
        ' Combo codes are trimmed, unlike the text fields, so spaces around a stored code are not
        ' passed into the combo's Value.
        cmbMAIL_BODY_COMBO02.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo02"), String.Empty).Trim
        cmbMAIL_BODY_COMBO03.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo03"), String.Empty).Trim
        cmbMAIL_BODY_COMBO04.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo04"), String.Empty).Trim
        cmbMAIL_BODY_COMBO05.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo05"), String.Empty).Trim
        cmbMAIL_BODY_COMBO06.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo06"), String.Empty).Trim
        cmbMAIL_BODY_COMBO07.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo07"), String.Empty).Trim
        cmbMAIL_BODY_COMBO08.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo08"), String.Empty).Trim
        cmbMAIL_BODY_COMBO09.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo09"), String.Empty).Trim
        cmbMAIL_BODY_COMBO10.Value = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_combo10"), String.Empty).Trim

        '末尾付加文章
        txtMAIL_BODY_SUFFIX.Text = Utility.Core.ReplaceNullValueAsString(oRecord("mail_body_suffix"), String.Empty)
    End Sub

#End Region

#Region "ボタン　イベント"

    ''' <summary>
    ''' Both branches ask for confirmation, with a different message for update and insert; nothing
    ''' is saved unless the user picks OK.
    ''' </summary>
    Private Sub btnSubmit_Click(sender As System.Object, e As System.EventArgs) Handles btnSubmit.Click
        Dim result As DialogResult
        If m_ExistedRecord Then
            result = MessageBox.Show(MessageManger.GetMessage("I0742010010", New String() {FORM_NM}), "情報", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        Else
            result = MessageBox.Show(MessageManger.GetMessage("I0742010009", New String() {FORM_NM}), "情報", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        End If

        ' Cancel leaves the form and the stored row unchanged.
        If result = Windows.Forms.DialogResult.OK Then
            If m_ExistedRecord Then
                service.UpdateData()
            Else
                service.InsertData()
            End If

            ' The completion message is shown straight after the repository call returns, and this
            ' handler does not check the call's result first.
            MessageBox.Show(MessageManger.GetMessage("I0742010013", New String() {FORM_NM}), "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Reloads from the repository, so the screen shows what was saved and m_ExistedRecord
            ' reflects the stored row.
            SetFormData()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "カーソル"

    ''' <summary>
    ''' Only the three body text boxes listed in Handles get the light blue highlight, and
    ''' DirectCast needs each sender to be a TextBox.
    ''' </summary>
    Private Sub MultiText_OnGotFocus(ByVal sender As Object, e As System.EventArgs) Handles txtMAIL_BODY_PREFIX.GotFocus, txtMAIL_BODY_TEXT.GotFocus, txtMAIL_BODY_SUFFIX.GotFocus
        DirectCast(sender, TextBox).BackColor = Color.LightBlue
    End Sub

    Private Sub MultiText_OnLostFocus(ByVal sender As Object, e As System.EventArgs) Handles txtMAIL_BODY_PREFIX.LostFocus, txtMAIL_BODY_TEXT.LostFocus, txtMAIL_BODY_SUFFIX.LostFocus
        ' Sets the colour back to white when focus leaves, not to whatever colour the box had
        ' before.
        DirectCast(sender, TextBox).BackColor = Color.White
    End Sub

#End Region


End Class
