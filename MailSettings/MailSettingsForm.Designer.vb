Partial Class MailSettingsForm
    Inherits Z01I01V01.Forms.BaseSubForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblUserNM = New System.Windows.Forms.Label
        Me.lblMemberID = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblPGNM = New System.Windows.Forms.Label
        Me.btnCancel = New Z01I01V01.Controls.FunctionButton
        Me.btnSubmit = New Z01I01V01.Controls.FunctionButton
        Me.GroupName = New System.Windows.Forms.Label
        Me.Member = New System.Windows.Forms.Label
        Me.UserID = New System.Windows.Forms.Label
        Me.lblLOGIN_USER_NM = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmbMAIL_ADDRESS_TO = New Z01I01V01.Controls.DropDown
        Me.LabelEx3 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_ADDRESS_TO_FREE = New Z01I01V01.Controls.EditText
        Me.LabelEx1 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_ADDRESS_CC_FREE = New Z01I01V01.Controls.EditText
        Me.LabelEx2 = New Z01I01V01.Controls.LabelEx
        Me.LabelEx4 = New Z01I01V01.Controls.LabelEx
        Me.cmbMAIL_ADDRESS_CC = New Z01I01V01.Controls.DropDown
        Me.txtMAIL_ADDRESS_BCC_FREE = New Z01I01V01.Controls.EditText
        Me.LabelEx5 = New Z01I01V01.Controls.LabelEx
        Me.LabelEx6 = New Z01I01V01.Controls.LabelEx
        Me.cmbMAIL_ADDRESS_BCC = New Z01I01V01.Controls.DropDown
        Me.txtMAIL_SUBJECT_MEMO1 = New Z01I01V01.Controls.EditText
        Me.LabelEx7 = New Z01I01V01.Controls.LabelEx
        Me.cmbMAIL_SUBJECT_DIRECT_SBT = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_SUBJECT_KEISHO = New Z01I01V01.Controls.DropDown
        Me.txtMAIL_SUBJECT_MEMO2 = New Z01I01V01.Controls.EditText
        Me.LabelEx8 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_BODY_PREFIX = New System.Windows.Forms.TextBox
        Me.LabelEx9 = New Z01I01V01.Controls.LabelEx
        Me.cmbMAIL_BODY_DIRECT_SBT = New Z01I01V01.Controls.DropDown
        Me.cmbBODY_KEISHO = New Z01I01V01.Controls.DropDown
        Me.txtMAIL_BODY_TEXT = New System.Windows.Forms.TextBox
        Me.LabelEx10 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_BODY_TEXT01 = New Z01I01V01.Controls.EditText
        Me.LabelEx11 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_BODY_TEXT02 = New Z01I01V01.Controls.EditText
        Me.LabelEx12 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_BODY_TEXT03 = New Z01I01V01.Controls.EditText
        Me.LabelEx13 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_BODY_TEXT04 = New Z01I01V01.Controls.EditText
        Me.LabelEx14 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_BODY_TEXT05 = New Z01I01V01.Controls.EditText
        Me.LabelEx15 = New Z01I01V01.Controls.LabelEx
        Me.LabelEx16 = New Z01I01V01.Controls.LabelEx
        Me.txtMAIL_BODY_SUFFIX = New System.Windows.Forms.TextBox
        Me.LabelEx17 = New Z01I01V01.Controls.LabelEx
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtMAIL_BODY_TEXT10 = New Z01I01V01.Controls.EditText
        Me.txtMAIL_BODY_TEXT06 = New Z01I01V01.Controls.EditText
        Me.cmbMAIL_BODY_COMBO10 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO05 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO09 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO04 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO08 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO03 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO07 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO02 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO06 = New Z01I01V01.Controls.DropDown
        Me.cmbMAIL_BODY_COMBO01 = New Z01I01V01.Controls.DropDown
        Me.txtMAIL_BODY_TEXT07 = New Z01I01V01.Controls.EditText
        Me.txtMAIL_BODY_TEXT08 = New Z01I01V01.Controls.EditText
        Me.txtMAIL_BODY_TEXT09 = New Z01I01V01.Controls.EditText
        Me.LabelEx22 = New Z01I01V01.Controls.LabelEx
        Me.LabelEx21 = New Z01I01V01.Controls.LabelEx
        Me.LabelEx20 = New Z01I01V01.Controls.LabelEx
        Me.LabelEx19 = New Z01I01V01.Controls.LabelEx
        Me.LabelEx18 = New Z01I01V01.Controls.LabelEx
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSubmit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_ADDRESS_TO_FREE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_ADDRESS_CC_FREE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_ADDRESS_BCC_FREE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_SUBJECT_MEMO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_SUBJECT_MEMO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.txtMAIL_BODY_TEXT10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT07, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT08, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAIL_BODY_TEXT09, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUserNM
        '
        Me.lblUserNM.AutoSize = True
        Me.lblUserNM.Location = New System.Drawing.Point(10, 81)
        Me.lblUserNM.Name = "lblUserNM"
        Me.lblUserNM.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblUserNM.Size = New System.Drawing.Size(54, 15)
        Me.lblUserNM.TabIndex = 14
        Me.lblUserNM.Text = "ユーザー："
        '
        'lblMemberID
        '
        Me.lblMemberID.AutoSize = True
        Me.lblMemberID.Location = New System.Drawing.Point(11, 40)
        Me.lblMemberID.Name = "lblMemberID"
        Me.lblMemberID.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblMemberID.Size = New System.Drawing.Size(49, 15)
        Me.lblMemberID.TabIndex = 13
        Me.lblMemberID.Text = "会員ID："
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(10, 61)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblGroup.Size = New System.Drawing.Size(52, 15)
        Me.lblGroup.TabIndex = 12
        Me.lblGroup.Text = "グループ："
        '
        'lblPGNM
        '
        Me.lblPGNM.AutoSize = True
        Me.lblPGNM.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPGNM.Location = New System.Drawing.Point(12, 9)
        Me.lblPGNM.Name = "lblPGNM"
        Me.lblPGNM.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblPGNM.Size = New System.Drawing.Size(201, 24)
        Me.lblPGNM.TabIndex = 11
        Me.lblPGNM.Text = FORM_NM
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = Z01I01V01.Controls.GroupKey.None
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(12, 646)
        Me.btnCancel.Method = ""
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Parameter = ""
        Me.btnCancel.Size = New System.Drawing.Size(75, 31)
        Me.btnCancel.TabIndex = 37
        Me.btnCancel.Text = "ｷｬﾝｾﾙ"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Value = Nothing
        '
        'btnSubmit
        '
        Me.btnSubmit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSubmit.Assembly = ""
        Me.btnSubmit.CanCustomilze = True
        Me.btnSubmit.Group = Z01I01V01.Controls.GroupKey.None
        Me.btnSubmit.GuideText = Nothing
        Me.btnSubmit.Location = New System.Drawing.Point(936, 646)
        Me.btnSubmit.Method = ""
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Parameter = ""
        Me.btnSubmit.Size = New System.Drawing.Size(75, 31)
        Me.btnSubmit.TabIndex = 36
        Me.btnSubmit.Text = "適用"
        Me.btnSubmit.UseVisualStyleBackColor = True
        Me.btnSubmit.Value = Nothing
        '
        'GroupName
        '
        Me.GroupName.AutoSize = True
        Me.GroupName.Location = New System.Drawing.Point(70, 61)
        Me.GroupName.Name = "GroupName"
        Me.GroupName.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.GroupName.Size = New System.Drawing.Size(80, 15)
        Me.GroupName.TabIndex = 12
        Me.GroupName.Text = "Login_group_id"
        '
        'Member
        '
        Me.Member.AutoSize = True
        Me.Member.Location = New System.Drawing.Point(71, 40)
        Me.Member.Name = "Member"
        Me.Member.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Member.Size = New System.Drawing.Size(88, 15)
        Me.Member.TabIndex = 13
        Me.Member.Text = "Com_member_id"
        '
        'UserID
        '
        Me.UserID.AutoSize = True
        Me.UserID.Location = New System.Drawing.Point(70, 81)
        Me.UserID.Name = "UserID"
        Me.UserID.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.UserID.Size = New System.Drawing.Size(74, 15)
        Me.UserID.TabIndex = 14
        Me.UserID.Text = "Login_user_id"
        '
        'lblLOGIN_USER_NM
        '
        Me.lblLOGIN_USER_NM.AutoSize = True
        Me.lblLOGIN_USER_NM.Location = New System.Drawing.Point(118, 113)
        Me.lblLOGIN_USER_NM.Name = "lblLOGIN_USER_NM"
        Me.lblLOGIN_USER_NM.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblLOGIN_USER_NM.Size = New System.Drawing.Size(80, 15)
        Me.lblLOGIN_USER_NM.TabIndex = 24
        Me.lblLOGIN_USER_NM.Text = "Login_user_nm"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 113)
        Me.Label14.Name = "Label14"
        Me.Label14.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Label14.Size = New System.Drawing.Size(102, 15)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "ログインユーザー名："
        '
        'cmbMAIL_ADDRESS_TO
        '
        Me.cmbMAIL_ADDRESS_TO.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_ADDRESS_TO.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_ADDRESS_TO.CanCustomilze = True
        Me.cmbMAIL_ADDRESS_TO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_ADDRESS_TO.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_ADDRESS_TO.FormattingEnabled = True
        Me.cmbMAIL_ADDRESS_TO.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_ADDRESS_TO.GuideText = ""
        Me.cmbMAIL_ADDRESS_TO.IsRequired = False
        Me.cmbMAIL_ADDRESS_TO.KBN_NAME = ""
        Me.cmbMAIL_ADDRESS_TO.Location = New System.Drawing.Point(120, 137)
        Me.cmbMAIL_ADDRESS_TO.Name = "cmbMAIL_ADDRESS_TO"
        Me.cmbMAIL_ADDRESS_TO.Size = New System.Drawing.Size(211, 20)
        Me.cmbMAIL_ADDRESS_TO.TabIndex = 1
        Me.cmbMAIL_ADDRESS_TO.Value = ""
        '
        'LabelEx3
        '
        Me.LabelEx3.AutoSize = True
        Me.LabelEx3.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx3.GuideText = Nothing
        Me.LabelEx3.Location = New System.Drawing.Point(14, 140)
        Me.LabelEx3.Name = "LabelEx3"
        Me.LabelEx3.Size = New System.Drawing.Size(22, 12)
        Me.LabelEx3.TabIndex = 25
        Me.LabelEx3.Text = "ＴＯ"
        Me.LabelEx3.Value = "ＴＯ"
        '
        'txtMAIL_ADDRESS_TO_FREE
        '
        Me.txtMAIL_ADDRESS_TO_FREE.AllowSpace = False
        Me.txtMAIL_ADDRESS_TO_FREE.BackColor = System.Drawing.Color.White
        Me.txtMAIL_ADDRESS_TO_FREE.BgColor = System.Drawing.Color.White
        Me.txtMAIL_ADDRESS_TO_FREE.CanCustomilze = True
        Me.txtMAIL_ADDRESS_TO_FREE.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_ADDRESS_TO_FREE.Format = Nothing
        Me.txtMAIL_ADDRESS_TO_FREE.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_ADDRESS_TO_FREE.GuideText = Nothing
        Me.txtMAIL_ADDRESS_TO_FREE.HighLightText = True
        Me.txtMAIL_ADDRESS_TO_FREE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtMAIL_ADDRESS_TO_FREE.IsRequired = False
        Me.txtMAIL_ADDRESS_TO_FREE.LinkLabelControl = Nothing
        Me.txtMAIL_ADDRESS_TO_FREE.Location = New System.Drawing.Point(360, 137)
        Me.txtMAIL_ADDRESS_TO_FREE.MaxLength = 50
        Me.txtMAIL_ADDRESS_TO_FREE.Name = "txtMAIL_ADDRESS_TO_FREE"
        Me.txtMAIL_ADDRESS_TO_FREE.Size = New System.Drawing.Size(644, 19)
        Me.txtMAIL_ADDRESS_TO_FREE.TabIndex = 2
        Me.txtMAIL_ADDRESS_TO_FREE.Tag = "9AaS"
        Me.txtMAIL_ADDRESS_TO_FREE.Value = ""
        '
        'LabelEx1
        '
        Me.LabelEx1.AutoSize = True
        Me.LabelEx1.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.Location = New System.Drawing.Point(337, 140)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(17, 12)
        Me.LabelEx1.TabIndex = 25
        Me.LabelEx1.Text = "＆"
        Me.LabelEx1.Value = "＆"
        '
        'txtMAIL_ADDRESS_CC_FREE
        '
        Me.txtMAIL_ADDRESS_CC_FREE.AllowSpace = False
        Me.txtMAIL_ADDRESS_CC_FREE.BackColor = System.Drawing.Color.White
        Me.txtMAIL_ADDRESS_CC_FREE.BgColor = System.Drawing.Color.White
        Me.txtMAIL_ADDRESS_CC_FREE.CanCustomilze = True
        Me.txtMAIL_ADDRESS_CC_FREE.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_ADDRESS_CC_FREE.Format = Nothing
        Me.txtMAIL_ADDRESS_CC_FREE.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_ADDRESS_CC_FREE.GuideText = Nothing
        Me.txtMAIL_ADDRESS_CC_FREE.HighLightText = True
        Me.txtMAIL_ADDRESS_CC_FREE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtMAIL_ADDRESS_CC_FREE.IsRequired = False
        Me.txtMAIL_ADDRESS_CC_FREE.LinkLabelControl = Nothing
        Me.txtMAIL_ADDRESS_CC_FREE.Location = New System.Drawing.Point(360, 163)
        Me.txtMAIL_ADDRESS_CC_FREE.MaxLength = 50
        Me.txtMAIL_ADDRESS_CC_FREE.Name = "txtMAIL_ADDRESS_CC_FREE"
        Me.txtMAIL_ADDRESS_CC_FREE.Size = New System.Drawing.Size(644, 19)
        Me.txtMAIL_ADDRESS_CC_FREE.TabIndex = 4
        Me.txtMAIL_ADDRESS_CC_FREE.Tag = "9AaS"
        Me.txtMAIL_ADDRESS_CC_FREE.Value = ""
        '
        'LabelEx2
        '
        Me.LabelEx2.AutoSize = True
        Me.LabelEx2.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx2.GuideText = Nothing
        Me.LabelEx2.Location = New System.Drawing.Point(14, 166)
        Me.LabelEx2.Name = "LabelEx2"
        Me.LabelEx2.Size = New System.Drawing.Size(23, 12)
        Me.LabelEx2.TabIndex = 25
        Me.LabelEx2.Text = "ＣＣ"
        Me.LabelEx2.Value = "ＣＣ"
        '
        'LabelEx4
        '
        Me.LabelEx4.AutoSize = True
        Me.LabelEx4.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx4.GuideText = Nothing
        Me.LabelEx4.Location = New System.Drawing.Point(337, 166)
        Me.LabelEx4.Name = "LabelEx4"
        Me.LabelEx4.Size = New System.Drawing.Size(17, 12)
        Me.LabelEx4.TabIndex = 25
        Me.LabelEx4.Text = "＆"
        Me.LabelEx4.Value = "＆"
        '
        'cmbMAIL_ADDRESS_CC
        '
        Me.cmbMAIL_ADDRESS_CC.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_ADDRESS_CC.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_ADDRESS_CC.CanCustomilze = True
        Me.cmbMAIL_ADDRESS_CC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_ADDRESS_CC.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_ADDRESS_CC.FormattingEnabled = True
        Me.cmbMAIL_ADDRESS_CC.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_ADDRESS_CC.GuideText = ""
        Me.cmbMAIL_ADDRESS_CC.IsRequired = False
        Me.cmbMAIL_ADDRESS_CC.KBN_NAME = ""
        Me.cmbMAIL_ADDRESS_CC.Location = New System.Drawing.Point(120, 163)
        Me.cmbMAIL_ADDRESS_CC.Name = "cmbMAIL_ADDRESS_CC"
        Me.cmbMAIL_ADDRESS_CC.Size = New System.Drawing.Size(211, 20)
        Me.cmbMAIL_ADDRESS_CC.TabIndex = 3
        Me.cmbMAIL_ADDRESS_CC.Value = ""
        '
        'txtMAIL_ADDRESS_BCC_FREE
        '
        Me.txtMAIL_ADDRESS_BCC_FREE.AllowSpace = False
        Me.txtMAIL_ADDRESS_BCC_FREE.BackColor = System.Drawing.Color.White
        Me.txtMAIL_ADDRESS_BCC_FREE.BgColor = System.Drawing.Color.White
        Me.txtMAIL_ADDRESS_BCC_FREE.CanCustomilze = True
        Me.txtMAIL_ADDRESS_BCC_FREE.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_ADDRESS_BCC_FREE.Format = Nothing
        Me.txtMAIL_ADDRESS_BCC_FREE.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_ADDRESS_BCC_FREE.GuideText = Nothing
        Me.txtMAIL_ADDRESS_BCC_FREE.HighLightText = True
        Me.txtMAIL_ADDRESS_BCC_FREE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtMAIL_ADDRESS_BCC_FREE.IsRequired = False
        Me.txtMAIL_ADDRESS_BCC_FREE.LinkLabelControl = Nothing
        Me.txtMAIL_ADDRESS_BCC_FREE.Location = New System.Drawing.Point(360, 189)
        Me.txtMAIL_ADDRESS_BCC_FREE.MaxLength = 50
        Me.txtMAIL_ADDRESS_BCC_FREE.Name = "txtMAIL_ADDRESS_BCC_FREE"
        Me.txtMAIL_ADDRESS_BCC_FREE.Size = New System.Drawing.Size(644, 19)
        Me.txtMAIL_ADDRESS_BCC_FREE.TabIndex = 6
        Me.txtMAIL_ADDRESS_BCC_FREE.Tag = "9AaS"
        Me.txtMAIL_ADDRESS_BCC_FREE.Value = ""
        '
        'LabelEx5
        '
        Me.LabelEx5.AutoSize = True
        Me.LabelEx5.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx5.GuideText = Nothing
        Me.LabelEx5.Location = New System.Drawing.Point(14, 192)
        Me.LabelEx5.Name = "LabelEx5"
        Me.LabelEx5.Size = New System.Drawing.Size(32, 12)
        Me.LabelEx5.TabIndex = 25
        Me.LabelEx5.Text = "ＢＣＣ"
        Me.LabelEx5.Value = "ＢＣＣ"
        '
        'LabelEx6
        '
        Me.LabelEx6.AutoSize = True
        Me.LabelEx6.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx6.GuideText = Nothing
        Me.LabelEx6.Location = New System.Drawing.Point(337, 192)
        Me.LabelEx6.Name = "LabelEx6"
        Me.LabelEx6.Size = New System.Drawing.Size(17, 12)
        Me.LabelEx6.TabIndex = 25
        Me.LabelEx6.Text = "＆"
        Me.LabelEx6.Value = "＆"
        '
        'cmbMAIL_ADDRESS_BCC
        '
        Me.cmbMAIL_ADDRESS_BCC.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_ADDRESS_BCC.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_ADDRESS_BCC.CanCustomilze = True
        Me.cmbMAIL_ADDRESS_BCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_ADDRESS_BCC.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_ADDRESS_BCC.FormattingEnabled = True
        Me.cmbMAIL_ADDRESS_BCC.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_ADDRESS_BCC.GuideText = ""
        Me.cmbMAIL_ADDRESS_BCC.IsRequired = False
        Me.cmbMAIL_ADDRESS_BCC.KBN_NAME = ""
        Me.cmbMAIL_ADDRESS_BCC.Location = New System.Drawing.Point(120, 189)
        Me.cmbMAIL_ADDRESS_BCC.Name = "cmbMAIL_ADDRESS_BCC"
        Me.cmbMAIL_ADDRESS_BCC.Size = New System.Drawing.Size(211, 20)
        Me.cmbMAIL_ADDRESS_BCC.TabIndex = 5
        Me.cmbMAIL_ADDRESS_BCC.Value = ""
        '
        'txtMAIL_SUBJECT_MEMO1
        '
        Me.txtMAIL_SUBJECT_MEMO1.AllowSpace = False
        Me.txtMAIL_SUBJECT_MEMO1.BackColor = System.Drawing.Color.White
        Me.txtMAIL_SUBJECT_MEMO1.BgColor = System.Drawing.Color.White
        Me.txtMAIL_SUBJECT_MEMO1.CanCustomilze = True
        Me.txtMAIL_SUBJECT_MEMO1.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_SUBJECT_MEMO1.Format = Nothing
        Me.txtMAIL_SUBJECT_MEMO1.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_SUBJECT_MEMO1.GuideText = Nothing
        Me.txtMAIL_SUBJECT_MEMO1.HighLightText = True
        Me.txtMAIL_SUBJECT_MEMO1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_SUBJECT_MEMO1.IsRequired = False
        Me.txtMAIL_SUBJECT_MEMO1.LinkLabelControl = Nothing
        Me.txtMAIL_SUBJECT_MEMO1.Location = New System.Drawing.Point(120, 214)
        Me.txtMAIL_SUBJECT_MEMO1.MaxLength = 512
        Me.txtMAIL_SUBJECT_MEMO1.Name = "txtMAIL_SUBJECT_MEMO1"
        Me.txtMAIL_SUBJECT_MEMO1.Size = New System.Drawing.Size(884, 19)
        Me.txtMAIL_SUBJECT_MEMO1.TabIndex = 7
        Me.txtMAIL_SUBJECT_MEMO1.Value = ""
        '
        'LabelEx7
        '
        Me.LabelEx7.AutoSize = True
        Me.LabelEx7.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx7.GuideText = Nothing
        Me.LabelEx7.Location = New System.Drawing.Point(14, 242)
        Me.LabelEx7.Name = "LabelEx7"
        Me.LabelEx7.Size = New System.Drawing.Size(29, 12)
        Me.LabelEx7.TabIndex = 25
        Me.LabelEx7.Text = "件名"
        Me.LabelEx7.Value = "件名"
        '
        'cmbMAIL_SUBJECT_DIRECT_SBT
        '
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.CanCustomilze = True
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.FormattingEnabled = True
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.GuideText = ""
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.IsRequired = False
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.KBN_NAME = ""
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.Location = New System.Drawing.Point(120, 239)
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.Name = "cmbMAIL_SUBJECT_DIRECT_SBT"
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.Size = New System.Drawing.Size(211, 20)
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.TabIndex = 8
        Me.cmbMAIL_SUBJECT_DIRECT_SBT.Value = ""
        '
        'cmbMAIL_SUBJECT_KEISHO
        '
        Me.cmbMAIL_SUBJECT_KEISHO.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_SUBJECT_KEISHO.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_SUBJECT_KEISHO.CanCustomilze = True
        Me.cmbMAIL_SUBJECT_KEISHO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_SUBJECT_KEISHO.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_SUBJECT_KEISHO.FormattingEnabled = True
        Me.cmbMAIL_SUBJECT_KEISHO.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_SUBJECT_KEISHO.GuideText = ""
        Me.cmbMAIL_SUBJECT_KEISHO.IsRequired = False
        Me.cmbMAIL_SUBJECT_KEISHO.KBN_NAME = "敬称区分"
        Me.cmbMAIL_SUBJECT_KEISHO.Location = New System.Drawing.Point(337, 239)
        Me.cmbMAIL_SUBJECT_KEISHO.Name = "cmbMAIL_SUBJECT_KEISHO"
        Me.cmbMAIL_SUBJECT_KEISHO.Size = New System.Drawing.Size(74, 20)
        Me.cmbMAIL_SUBJECT_KEISHO.TabIndex = 9
        Me.cmbMAIL_SUBJECT_KEISHO.Value = ""
        '
        'txtMAIL_SUBJECT_MEMO2
        '
        Me.txtMAIL_SUBJECT_MEMO2.AllowSpace = False
        Me.txtMAIL_SUBJECT_MEMO2.BackColor = System.Drawing.Color.White
        Me.txtMAIL_SUBJECT_MEMO2.BgColor = System.Drawing.Color.White
        Me.txtMAIL_SUBJECT_MEMO2.CanCustomilze = True
        Me.txtMAIL_SUBJECT_MEMO2.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_SUBJECT_MEMO2.Format = Nothing
        Me.txtMAIL_SUBJECT_MEMO2.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_SUBJECT_MEMO2.GuideText = Nothing
        Me.txtMAIL_SUBJECT_MEMO2.HighLightText = True
        Me.txtMAIL_SUBJECT_MEMO2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_SUBJECT_MEMO2.IsRequired = False
        Me.txtMAIL_SUBJECT_MEMO2.LinkLabelControl = Nothing
        Me.txtMAIL_SUBJECT_MEMO2.Location = New System.Drawing.Point(120, 265)
        Me.txtMAIL_SUBJECT_MEMO2.MaxLength = 512
        Me.txtMAIL_SUBJECT_MEMO2.Name = "txtMAIL_SUBJECT_MEMO2"
        Me.txtMAIL_SUBJECT_MEMO2.Size = New System.Drawing.Size(884, 19)
        Me.txtMAIL_SUBJECT_MEMO2.TabIndex = 10
        Me.txtMAIL_SUBJECT_MEMO2.Value = ""
        '
        'LabelEx8
        '
        Me.LabelEx8.AutoSize = True
        Me.LabelEx8.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx8.GuideText = Nothing
        Me.LabelEx8.Location = New System.Drawing.Point(14, 293)
        Me.LabelEx8.Name = "LabelEx8"
        Me.LabelEx8.Size = New System.Drawing.Size(62, 12)
        Me.LabelEx8.TabIndex = 25
        Me.LabelEx8.Text = "文頭コメント"
        Me.LabelEx8.Value = "文頭コメント"
        '
        'txtMAIL_BODY_PREFIX
        '
        Me.txtMAIL_BODY_PREFIX.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_PREFIX.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_PREFIX.Location = New System.Drawing.Point(120, 290)
        Me.txtMAIL_BODY_PREFIX.MaxLength = 1024
        Me.txtMAIL_BODY_PREFIX.Multiline = True
        Me.txtMAIL_BODY_PREFIX.Name = "txtMAIL_BODY_PREFIX"
        Me.txtMAIL_BODY_PREFIX.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMAIL_BODY_PREFIX.Size = New System.Drawing.Size(884, 61)
        Me.txtMAIL_BODY_PREFIX.TabIndex = 11
        '
        'LabelEx9
        '
        Me.LabelEx9.AutoSize = True
        Me.LabelEx9.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx9.GuideText = Nothing
        Me.LabelEx9.Location = New System.Drawing.Point(14, 360)
        Me.LabelEx9.Name = "LabelEx9"
        Me.LabelEx9.Size = New System.Drawing.Size(49, 12)
        Me.LabelEx9.TabIndex = 25
        Me.LabelEx9.Text = "お届け先"
        Me.LabelEx9.Value = "お届け先"
        '
        'cmbMAIL_BODY_DIRECT_SBT
        '
        Me.cmbMAIL_BODY_DIRECT_SBT.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_DIRECT_SBT.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_DIRECT_SBT.CanCustomilze = True
        Me.cmbMAIL_BODY_DIRECT_SBT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_DIRECT_SBT.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_DIRECT_SBT.FormattingEnabled = True
        Me.cmbMAIL_BODY_DIRECT_SBT.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_DIRECT_SBT.GuideText = ""
        Me.cmbMAIL_BODY_DIRECT_SBT.IsRequired = False
        Me.cmbMAIL_BODY_DIRECT_SBT.KBN_NAME = ""
        Me.cmbMAIL_BODY_DIRECT_SBT.Location = New System.Drawing.Point(120, 357)
        Me.cmbMAIL_BODY_DIRECT_SBT.Name = "cmbMAIL_BODY_DIRECT_SBT"
        Me.cmbMAIL_BODY_DIRECT_SBT.Size = New System.Drawing.Size(211, 20)
        Me.cmbMAIL_BODY_DIRECT_SBT.TabIndex = 12
        Me.cmbMAIL_BODY_DIRECT_SBT.Value = ""
        '
        'cmbBODY_KEISHO
        '
        Me.cmbBODY_KEISHO.BackColor = System.Drawing.Color.White
        Me.cmbBODY_KEISHO.BgColor = System.Drawing.Color.White
        Me.cmbBODY_KEISHO.CanCustomilze = True
        Me.cmbBODY_KEISHO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBODY_KEISHO.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbBODY_KEISHO.FormattingEnabled = True
        Me.cmbBODY_KEISHO.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbBODY_KEISHO.GuideText = ""
        Me.cmbBODY_KEISHO.IsRequired = False
        Me.cmbBODY_KEISHO.KBN_NAME = "敬称区分"
        Me.cmbBODY_KEISHO.Location = New System.Drawing.Point(337, 357)
        Me.cmbBODY_KEISHO.Name = "cmbBODY_KEISHO"
        Me.cmbBODY_KEISHO.Size = New System.Drawing.Size(74, 20)
        Me.cmbBODY_KEISHO.TabIndex = 13
        Me.cmbBODY_KEISHO.Value = ""
        '
        'txtMAIL_BODY_TEXT
        '
        Me.txtMAIL_BODY_TEXT.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT.Location = New System.Drawing.Point(120, 383)
        Me.txtMAIL_BODY_TEXT.MaxLength = 1024
        Me.txtMAIL_BODY_TEXT.Multiline = True
        Me.txtMAIL_BODY_TEXT.Name = "txtMAIL_BODY_TEXT"
        Me.txtMAIL_BODY_TEXT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMAIL_BODY_TEXT.Size = New System.Drawing.Size(884, 61)
        Me.txtMAIL_BODY_TEXT.TabIndex = 14
        '
        'LabelEx10
        '
        Me.LabelEx10.AutoSize = True
        Me.LabelEx10.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx10.GuideText = Nothing
        Me.LabelEx10.Location = New System.Drawing.Point(14, 386)
        Me.LabelEx10.Name = "LabelEx10"
        Me.LabelEx10.Size = New System.Drawing.Size(62, 12)
        Me.LabelEx10.TabIndex = 25
        Me.LabelEx10.Text = "文中コメント"
        Me.LabelEx10.Value = "文中コメント"
        '
        'txtMAIL_BODY_TEXT01
        '
        Me.txtMAIL_BODY_TEXT01.AllowSpace = False
        Me.txtMAIL_BODY_TEXT01.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT01.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT01.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT01.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT01.Format = Nothing
        Me.txtMAIL_BODY_TEXT01.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT01.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT01.HighLightText = True
        Me.txtMAIL_BODY_TEXT01.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT01.IsRequired = False
        Me.txtMAIL_BODY_TEXT01.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT01.Location = New System.Drawing.Point(38, 3)
        Me.txtMAIL_BODY_TEXT01.MaxLength = 100
        Me.txtMAIL_BODY_TEXT01.Name = "txtMAIL_BODY_TEXT01"
        Me.txtMAIL_BODY_TEXT01.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT01.TabIndex = 15
        Me.txtMAIL_BODY_TEXT01.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT01.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'LabelEx11
        '
        Me.LabelEx11.AutoSize = True
        Me.LabelEx11.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx11.GuideText = Nothing
        Me.LabelEx11.Location = New System.Drawing.Point(19, 6)
        Me.LabelEx11.Name = "LabelEx11"
        Me.LabelEx11.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx11.TabIndex = 25
        Me.LabelEx11.Text = "１"
        Me.LabelEx11.Value = "１"
        '
        'txtMAIL_BODY_TEXT02
        '
        Me.txtMAIL_BODY_TEXT02.AllowSpace = False
        Me.txtMAIL_BODY_TEXT02.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT02.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT02.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT02.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT02.Format = Nothing
        Me.txtMAIL_BODY_TEXT02.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT02.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT02.HighLightText = True
        Me.txtMAIL_BODY_TEXT02.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT02.IsRequired = False
        Me.txtMAIL_BODY_TEXT02.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT02.Location = New System.Drawing.Point(38, 28)
        Me.txtMAIL_BODY_TEXT02.MaxLength = 100
        Me.txtMAIL_BODY_TEXT02.Name = "txtMAIL_BODY_TEXT02"
        Me.txtMAIL_BODY_TEXT02.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT02.TabIndex = 17
        Me.txtMAIL_BODY_TEXT02.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT02.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'LabelEx12
        '
        Me.LabelEx12.AutoSize = True
        Me.LabelEx12.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx12.GuideText = Nothing
        Me.LabelEx12.Location = New System.Drawing.Point(19, 31)
        Me.LabelEx12.Name = "LabelEx12"
        Me.LabelEx12.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx12.TabIndex = 25
        Me.LabelEx12.Text = "２"
        Me.LabelEx12.Value = "２"
        '
        'txtMAIL_BODY_TEXT03
        '
        Me.txtMAIL_BODY_TEXT03.AllowSpace = False
        Me.txtMAIL_BODY_TEXT03.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT03.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT03.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT03.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT03.Format = Nothing
        Me.txtMAIL_BODY_TEXT03.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT03.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT03.HighLightText = True
        Me.txtMAIL_BODY_TEXT03.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT03.IsRequired = False
        Me.txtMAIL_BODY_TEXT03.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT03.Location = New System.Drawing.Point(38, 53)
        Me.txtMAIL_BODY_TEXT03.MaxLength = 100
        Me.txtMAIL_BODY_TEXT03.Name = "txtMAIL_BODY_TEXT03"
        Me.txtMAIL_BODY_TEXT03.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT03.TabIndex = 19
        Me.txtMAIL_BODY_TEXT03.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT03.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'LabelEx13
        '
        Me.LabelEx13.AutoSize = True
        Me.LabelEx13.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx13.GuideText = Nothing
        Me.LabelEx13.Location = New System.Drawing.Point(19, 56)
        Me.LabelEx13.Name = "LabelEx13"
        Me.LabelEx13.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx13.TabIndex = 25
        Me.LabelEx13.Text = "３"
        Me.LabelEx13.Value = "３"
        '
        'txtMAIL_BODY_TEXT04
        '
        Me.txtMAIL_BODY_TEXT04.AllowSpace = False
        Me.txtMAIL_BODY_TEXT04.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT04.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT04.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT04.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT04.Format = Nothing
        Me.txtMAIL_BODY_TEXT04.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT04.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT04.HighLightText = True
        Me.txtMAIL_BODY_TEXT04.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT04.IsRequired = False
        Me.txtMAIL_BODY_TEXT04.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT04.Location = New System.Drawing.Point(38, 78)
        Me.txtMAIL_BODY_TEXT04.MaxLength = 100
        Me.txtMAIL_BODY_TEXT04.Name = "txtMAIL_BODY_TEXT04"
        Me.txtMAIL_BODY_TEXT04.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT04.TabIndex = 21
        Me.txtMAIL_BODY_TEXT04.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT04.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'LabelEx14
        '
        Me.LabelEx14.AutoSize = True
        Me.LabelEx14.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx14.GuideText = Nothing
        Me.LabelEx14.Location = New System.Drawing.Point(19, 81)
        Me.LabelEx14.Name = "LabelEx14"
        Me.LabelEx14.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx14.TabIndex = 25
        Me.LabelEx14.Text = "４"
        Me.LabelEx14.Value = "４"
        '
        'txtMAIL_BODY_TEXT05
        '
        Me.txtMAIL_BODY_TEXT05.AllowSpace = False
        Me.txtMAIL_BODY_TEXT05.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT05.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT05.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT05.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT05.Format = Nothing
        Me.txtMAIL_BODY_TEXT05.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT05.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT05.HighLightText = True
        Me.txtMAIL_BODY_TEXT05.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT05.IsRequired = False
        Me.txtMAIL_BODY_TEXT05.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT05.Location = New System.Drawing.Point(38, 103)
        Me.txtMAIL_BODY_TEXT05.MaxLength = 100
        Me.txtMAIL_BODY_TEXT05.Name = "txtMAIL_BODY_TEXT05"
        Me.txtMAIL_BODY_TEXT05.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT05.TabIndex = 23
        Me.txtMAIL_BODY_TEXT05.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT05.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'LabelEx15
        '
        Me.LabelEx15.AutoSize = True
        Me.LabelEx15.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx15.GuideText = Nothing
        Me.LabelEx15.Location = New System.Drawing.Point(19, 106)
        Me.LabelEx15.Name = "LabelEx15"
        Me.LabelEx15.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx15.TabIndex = 25
        Me.LabelEx15.Text = "５"
        Me.LabelEx15.Value = "５"
        '
        'LabelEx16
        '
        Me.LabelEx16.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx16.GuideText = Nothing
        Me.LabelEx16.Location = New System.Drawing.Point(14, 492)
        Me.LabelEx16.Name = "LabelEx16"
        Me.LabelEx16.Size = New System.Drawing.Size(33, 43)
        Me.LabelEx16.TabIndex = 25
        Me.LabelEx16.Text = "メール表示項目"
        Me.LabelEx16.Value = "メール表示項目"
        '
        'txtMAIL_BODY_SUFFIX
        '
        Me.txtMAIL_BODY_SUFFIX.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_SUFFIX.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_SUFFIX.Location = New System.Drawing.Point(120, 575)
        Me.txtMAIL_BODY_SUFFIX.MaxLength = 1024
        Me.txtMAIL_BODY_SUFFIX.Multiline = True
        Me.txtMAIL_BODY_SUFFIX.Name = "txtMAIL_BODY_SUFFIX"
        Me.txtMAIL_BODY_SUFFIX.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMAIL_BODY_SUFFIX.Size = New System.Drawing.Size(884, 61)
        Me.txtMAIL_BODY_SUFFIX.TabIndex = 35
        '
        'LabelEx17
        '
        Me.LabelEx17.AutoSize = True
        Me.LabelEx17.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx17.GuideText = Nothing
        Me.LabelEx17.Location = New System.Drawing.Point(14, 578)
        Me.LabelEx17.Name = "LabelEx17"
        Me.LabelEx17.Size = New System.Drawing.Size(62, 12)
        Me.LabelEx17.TabIndex = 25
        Me.LabelEx17.Text = "文末コメント"
        Me.LabelEx17.Value = "文末コメント"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT10)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT06)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT05)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO10)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO05)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO09)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO04)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO08)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO03)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO07)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO02)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO06)
        Me.Panel1.Controls.Add(Me.cmbMAIL_BODY_COMBO01)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT07)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT01)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT08)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT02)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT09)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT03)
        Me.Panel1.Controls.Add(Me.txtMAIL_BODY_TEXT04)
        Me.Panel1.Controls.Add(Me.LabelEx22)
        Me.Panel1.Controls.Add(Me.LabelEx15)
        Me.Panel1.Controls.Add(Me.LabelEx21)
        Me.Panel1.Controls.Add(Me.LabelEx14)
        Me.Panel1.Controls.Add(Me.LabelEx20)
        Me.Panel1.Controls.Add(Me.LabelEx19)
        Me.Panel1.Controls.Add(Me.LabelEx13)
        Me.Panel1.Controls.Add(Me.LabelEx18)
        Me.Panel1.Controls.Add(Me.LabelEx11)
        Me.Panel1.Controls.Add(Me.LabelEx12)
        Me.Panel1.Location = New System.Drawing.Point(82, 447)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(922, 126)
        Me.Panel1.TabIndex = 15
        '
        'txtMAIL_BODY_TEXT10
        '
        Me.txtMAIL_BODY_TEXT10.AllowSpace = False
        Me.txtMAIL_BODY_TEXT10.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT10.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT10.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT10.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT10.Format = Nothing
        Me.txtMAIL_BODY_TEXT10.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT10.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT10.HighLightText = True
        Me.txtMAIL_BODY_TEXT10.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT10.IsRequired = False
        Me.txtMAIL_BODY_TEXT10.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT10.Location = New System.Drawing.Point(38, 228)
        Me.txtMAIL_BODY_TEXT10.MaxLength = 100
        Me.txtMAIL_BODY_TEXT10.Name = "txtMAIL_BODY_TEXT10"
        Me.txtMAIL_BODY_TEXT10.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT10.TabIndex = 33
        Me.txtMAIL_BODY_TEXT10.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT10.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'txtMAIL_BODY_TEXT06
        '
        Me.txtMAIL_BODY_TEXT06.AllowSpace = False
        Me.txtMAIL_BODY_TEXT06.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT06.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT06.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT06.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT06.Format = Nothing
        Me.txtMAIL_BODY_TEXT06.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT06.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT06.HighLightText = True
        Me.txtMAIL_BODY_TEXT06.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT06.IsRequired = False
        Me.txtMAIL_BODY_TEXT06.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT06.Location = New System.Drawing.Point(38, 128)
        Me.txtMAIL_BODY_TEXT06.MaxLength = 100
        Me.txtMAIL_BODY_TEXT06.Name = "txtMAIL_BODY_TEXT06"
        Me.txtMAIL_BODY_TEXT06.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT06.TabIndex = 25
        Me.txtMAIL_BODY_TEXT06.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT06.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'cmbMAIL_BODY_COMBO10
        '
        Me.cmbMAIL_BODY_COMBO10.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO10.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO10.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO10.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO10.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO10.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO10.GuideText = ""
        Me.cmbMAIL_BODY_COMBO10.IsRequired = False
        Me.cmbMAIL_BODY_COMBO10.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO10.Location = New System.Drawing.Point(556, 227)
        Me.cmbMAIL_BODY_COMBO10.Name = "cmbMAIL_BODY_COMBO10"
        Me.cmbMAIL_BODY_COMBO10.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO10.TabIndex = 34
        Me.cmbMAIL_BODY_COMBO10.Value = ""
        '
        'cmbMAIL_BODY_COMBO05
        '
        Me.cmbMAIL_BODY_COMBO05.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO05.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO05.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO05.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO05.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO05.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO05.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO05.GuideText = ""
        Me.cmbMAIL_BODY_COMBO05.IsRequired = False
        Me.cmbMAIL_BODY_COMBO05.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO05.Location = New System.Drawing.Point(556, 102)
        Me.cmbMAIL_BODY_COMBO05.Name = "cmbMAIL_BODY_COMBO05"
        Me.cmbMAIL_BODY_COMBO05.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO05.TabIndex = 24
        Me.cmbMAIL_BODY_COMBO05.Value = ""
        '
        'cmbMAIL_BODY_COMBO09
        '
        Me.cmbMAIL_BODY_COMBO09.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO09.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO09.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO09.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO09.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO09.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO09.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO09.GuideText = ""
        Me.cmbMAIL_BODY_COMBO09.IsRequired = False
        Me.cmbMAIL_BODY_COMBO09.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO09.Location = New System.Drawing.Point(556, 202)
        Me.cmbMAIL_BODY_COMBO09.Name = "cmbMAIL_BODY_COMBO09"
        Me.cmbMAIL_BODY_COMBO09.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO09.TabIndex = 32
        Me.cmbMAIL_BODY_COMBO09.Value = ""
        '
        'cmbMAIL_BODY_COMBO04
        '
        Me.cmbMAIL_BODY_COMBO04.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO04.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO04.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO04.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO04.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO04.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO04.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO04.GuideText = ""
        Me.cmbMAIL_BODY_COMBO04.IsRequired = False
        Me.cmbMAIL_BODY_COMBO04.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO04.Location = New System.Drawing.Point(556, 77)
        Me.cmbMAIL_BODY_COMBO04.Name = "cmbMAIL_BODY_COMBO04"
        Me.cmbMAIL_BODY_COMBO04.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO04.TabIndex = 22
        Me.cmbMAIL_BODY_COMBO04.Value = ""
        '
        'cmbMAIL_BODY_COMBO08
        '
        Me.cmbMAIL_BODY_COMBO08.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO08.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO08.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO08.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO08.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO08.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO08.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO08.GuideText = ""
        Me.cmbMAIL_BODY_COMBO08.IsRequired = False
        Me.cmbMAIL_BODY_COMBO08.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO08.Location = New System.Drawing.Point(556, 177)
        Me.cmbMAIL_BODY_COMBO08.Name = "cmbMAIL_BODY_COMBO08"
        Me.cmbMAIL_BODY_COMBO08.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO08.TabIndex = 30
        Me.cmbMAIL_BODY_COMBO08.Value = ""
        '
        'cmbMAIL_BODY_COMBO03
        '
        Me.cmbMAIL_BODY_COMBO03.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO03.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO03.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO03.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO03.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO03.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO03.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO03.GuideText = ""
        Me.cmbMAIL_BODY_COMBO03.IsRequired = False
        Me.cmbMAIL_BODY_COMBO03.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO03.Location = New System.Drawing.Point(556, 52)
        Me.cmbMAIL_BODY_COMBO03.Name = "cmbMAIL_BODY_COMBO03"
        Me.cmbMAIL_BODY_COMBO03.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO03.TabIndex = 20
        Me.cmbMAIL_BODY_COMBO03.Value = ""
        '
        'cmbMAIL_BODY_COMBO07
        '
        Me.cmbMAIL_BODY_COMBO07.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO07.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO07.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO07.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO07.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO07.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO07.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO07.GuideText = ""
        Me.cmbMAIL_BODY_COMBO07.IsRequired = False
        Me.cmbMAIL_BODY_COMBO07.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO07.Location = New System.Drawing.Point(556, 152)
        Me.cmbMAIL_BODY_COMBO07.Name = "cmbMAIL_BODY_COMBO07"
        Me.cmbMAIL_BODY_COMBO07.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO07.TabIndex = 28
        Me.cmbMAIL_BODY_COMBO07.Value = ""
        '
        'cmbMAIL_BODY_COMBO02
        '
        Me.cmbMAIL_BODY_COMBO02.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO02.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO02.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO02.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO02.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO02.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO02.GuideText = ""
        Me.cmbMAIL_BODY_COMBO02.IsRequired = False
        Me.cmbMAIL_BODY_COMBO02.ItemHeight = 12
        Me.cmbMAIL_BODY_COMBO02.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO02.Location = New System.Drawing.Point(556, 27)
        Me.cmbMAIL_BODY_COMBO02.Name = "cmbMAIL_BODY_COMBO02"
        Me.cmbMAIL_BODY_COMBO02.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO02.TabIndex = 18
        Me.cmbMAIL_BODY_COMBO02.Value = ""
        '
        'cmbMAIL_BODY_COMBO06
        '
        Me.cmbMAIL_BODY_COMBO06.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO06.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO06.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO06.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO06.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO06.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO06.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO06.GuideText = ""
        Me.cmbMAIL_BODY_COMBO06.IsRequired = False
        Me.cmbMAIL_BODY_COMBO06.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO06.Location = New System.Drawing.Point(556, 128)
        Me.cmbMAIL_BODY_COMBO06.Name = "cmbMAIL_BODY_COMBO06"
        Me.cmbMAIL_BODY_COMBO06.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO06.TabIndex = 26
        Me.cmbMAIL_BODY_COMBO06.Value = ""
        '
        'cmbMAIL_BODY_COMBO01
        '
        Me.cmbMAIL_BODY_COMBO01.BackColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO01.BgColor = System.Drawing.Color.White
        Me.cmbMAIL_BODY_COMBO01.CanCustomilze = True
        Me.cmbMAIL_BODY_COMBO01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMAIL_BODY_COMBO01.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbMAIL_BODY_COMBO01.FormattingEnabled = True
        Me.cmbMAIL_BODY_COMBO01.Group = Z01I01V01.Controls.GroupKey.None
        Me.cmbMAIL_BODY_COMBO01.GuideText = ""
        Me.cmbMAIL_BODY_COMBO01.IsRequired = False
        Me.cmbMAIL_BODY_COMBO01.ItemHeight = 12
        Me.cmbMAIL_BODY_COMBO01.KBN_NAME = ""
        Me.cmbMAIL_BODY_COMBO01.Location = New System.Drawing.Point(556, 3)
        Me.cmbMAIL_BODY_COMBO01.Name = "cmbMAIL_BODY_COMBO01"
        Me.cmbMAIL_BODY_COMBO01.Size = New System.Drawing.Size(346, 20)
        Me.cmbMAIL_BODY_COMBO01.TabIndex = 16
        Me.cmbMAIL_BODY_COMBO01.Value = ""
        '
        'txtMAIL_BODY_TEXT07
        '
        Me.txtMAIL_BODY_TEXT07.AllowSpace = False
        Me.txtMAIL_BODY_TEXT07.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT07.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT07.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT07.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT07.Format = Nothing
        Me.txtMAIL_BODY_TEXT07.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT07.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT07.HighLightText = True
        Me.txtMAIL_BODY_TEXT07.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT07.IsRequired = False
        Me.txtMAIL_BODY_TEXT07.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT07.Location = New System.Drawing.Point(38, 153)
        Me.txtMAIL_BODY_TEXT07.MaxLength = 100
        Me.txtMAIL_BODY_TEXT07.Name = "txtMAIL_BODY_TEXT07"
        Me.txtMAIL_BODY_TEXT07.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT07.TabIndex = 27
        Me.txtMAIL_BODY_TEXT07.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT07.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'txtMAIL_BODY_TEXT08
        '
        Me.txtMAIL_BODY_TEXT08.AllowSpace = False
        Me.txtMAIL_BODY_TEXT08.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT08.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT08.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT08.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT08.Format = Nothing
        Me.txtMAIL_BODY_TEXT08.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT08.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT08.HighLightText = True
        Me.txtMAIL_BODY_TEXT08.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT08.IsRequired = False
        Me.txtMAIL_BODY_TEXT08.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT08.Location = New System.Drawing.Point(38, 178)
        Me.txtMAIL_BODY_TEXT08.MaxLength = 100
        Me.txtMAIL_BODY_TEXT08.Name = "txtMAIL_BODY_TEXT08"
        Me.txtMAIL_BODY_TEXT08.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT08.TabIndex = 29
        Me.txtMAIL_BODY_TEXT08.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT08.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'txtMAIL_BODY_TEXT09
        '
        Me.txtMAIL_BODY_TEXT09.AllowSpace = False
        Me.txtMAIL_BODY_TEXT09.BackColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT09.BgColor = System.Drawing.Color.White
        Me.txtMAIL_BODY_TEXT09.CanCustomilze = True
        Me.txtMAIL_BODY_TEXT09.FocusColor = System.Drawing.Color.LightBlue
        Me.txtMAIL_BODY_TEXT09.Format = Nothing
        Me.txtMAIL_BODY_TEXT09.Group = Z01I01V01.Controls.GroupKey.None
        Me.txtMAIL_BODY_TEXT09.GuideText = Nothing
        Me.txtMAIL_BODY_TEXT09.HighLightText = True
        Me.txtMAIL_BODY_TEXT09.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMAIL_BODY_TEXT09.IsRequired = False
        Me.txtMAIL_BODY_TEXT09.LinkLabelControl = Nothing
        Me.txtMAIL_BODY_TEXT09.Location = New System.Drawing.Point(38, 203)
        Me.txtMAIL_BODY_TEXT09.MaxLength = 100
        Me.txtMAIL_BODY_TEXT09.Name = "txtMAIL_BODY_TEXT09"
        Me.txtMAIL_BODY_TEXT09.Size = New System.Drawing.Size(512, 19)
        Me.txtMAIL_BODY_TEXT09.TabIndex = 31
        Me.txtMAIL_BODY_TEXT09.Text = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮ" & _
            "ＮＮＮＮＮ５"
        Me.txtMAIL_BODY_TEXT09.Value = "ＮＮＮＮＮＮＮＮＮ１ＮＮＮＮＮＮＮＮＮ２ＮＮＮＮＮＮＮＮＮ３ＮＮＮＮＮＮＮＮＮ４ＮＮＮＮＮＮＮＮ" & _
            "Ｎ５"
        '
        'LabelEx22
        '
        Me.LabelEx22.AutoSize = True
        Me.LabelEx22.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx22.GuideText = Nothing
        Me.LabelEx22.Location = New System.Drawing.Point(11, 231)
        Me.LabelEx22.Name = "LabelEx22"
        Me.LabelEx22.Size = New System.Drawing.Size(21, 12)
        Me.LabelEx22.TabIndex = 25
        Me.LabelEx22.Text = "１０"
        Me.LabelEx22.Value = "１０"
        '
        'LabelEx21
        '
        Me.LabelEx21.AutoSize = True
        Me.LabelEx21.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx21.GuideText = Nothing
        Me.LabelEx21.Location = New System.Drawing.Point(19, 206)
        Me.LabelEx21.Name = "LabelEx21"
        Me.LabelEx21.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx21.TabIndex = 25
        Me.LabelEx21.Text = "９"
        Me.LabelEx21.Value = "９"
        '
        'LabelEx20
        '
        Me.LabelEx20.AutoSize = True
        Me.LabelEx20.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx20.GuideText = Nothing
        Me.LabelEx20.Location = New System.Drawing.Point(19, 181)
        Me.LabelEx20.Name = "LabelEx20"
        Me.LabelEx20.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx20.TabIndex = 25
        Me.LabelEx20.Text = "８"
        Me.LabelEx20.Value = "８"
        '
        'LabelEx19
        '
        Me.LabelEx19.AutoSize = True
        Me.LabelEx19.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx19.GuideText = Nothing
        Me.LabelEx19.Location = New System.Drawing.Point(19, 131)
        Me.LabelEx19.Name = "LabelEx19"
        Me.LabelEx19.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx19.TabIndex = 25
        Me.LabelEx19.Text = "６"
        Me.LabelEx19.Value = "６"
        '
        'LabelEx18
        '
        Me.LabelEx18.AutoSize = True
        Me.LabelEx18.Group = Z01I01V01.Controls.GroupKey.None
        Me.LabelEx18.GuideText = Nothing
        Me.LabelEx18.Location = New System.Drawing.Point(19, 156)
        Me.LabelEx18.Name = "LabelEx18"
        Me.LabelEx18.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx18.TabIndex = 25
        Me.LabelEx18.Text = "７"
        Me.LabelEx18.Value = "７"
        '
        'MailSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 689)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmbBODY_KEISHO)
        Me.Controls.Add(Me.cmbMAIL_SUBJECT_KEISHO)
        Me.Controls.Add(Me.cmbMAIL_BODY_DIRECT_SBT)
        Me.Controls.Add(Me.cmbMAIL_SUBJECT_DIRECT_SBT)
        Me.Controls.Add(Me.cmbMAIL_ADDRESS_BCC)
        Me.Controls.Add(Me.cmbMAIL_ADDRESS_CC)
        Me.Controls.Add(Me.LabelEx6)
        Me.Controls.Add(Me.LabelEx16)
        Me.Controls.Add(Me.LabelEx17)
        Me.Controls.Add(Me.LabelEx10)
        Me.Controls.Add(Me.LabelEx8)
        Me.Controls.Add(Me.LabelEx9)
        Me.Controls.Add(Me.cmbMAIL_ADDRESS_TO)
        Me.Controls.Add(Me.LabelEx7)
        Me.Controls.Add(Me.LabelEx4)
        Me.Controls.Add(Me.LabelEx5)
        Me.Controls.Add(Me.LabelEx1)
        Me.Controls.Add(Me.txtMAIL_BODY_SUFFIX)
        Me.Controls.Add(Me.txtMAIL_BODY_TEXT)
        Me.Controls.Add(Me.txtMAIL_BODY_PREFIX)
        Me.Controls.Add(Me.txtMAIL_SUBJECT_MEMO2)
        Me.Controls.Add(Me.txtMAIL_SUBJECT_MEMO1)
        Me.Controls.Add(Me.txtMAIL_ADDRESS_BCC_FREE)
        Me.Controls.Add(Me.LabelEx2)
        Me.Controls.Add(Me.txtMAIL_ADDRESS_CC_FREE)
        Me.Controls.Add(Me.LabelEx3)
        Me.Controls.Add(Me.txtMAIL_ADDRESS_TO_FREE)
        Me.Controls.Add(Me.lblLOGIN_USER_NM)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.UserID)
        Me.Controls.Add(Me.lblUserNM)
        Me.Controls.Add(Me.Member)
        Me.Controls.Add(Me.lblMemberID)
        Me.Controls.Add(Me.GroupName)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.lblPGNM)
        Me.MaximizeBox = False
        Me.Name = "Frm420107S07P01V01"
        Me.Text = "Form1"
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSubmit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_ADDRESS_TO_FREE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_ADDRESS_CC_FREE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_ADDRESS_BCC_FREE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_SUBJECT_MEMO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_SUBJECT_MEMO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtMAIL_BODY_TEXT10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT07, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT08, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMAIL_BODY_TEXT09, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
