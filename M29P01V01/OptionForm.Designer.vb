<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionForm
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim lblPGNM As System.Windows.Forms.Label
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionForm))
    Me.CollapsePanel2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CollapsePanel
    Me.btnLogin = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Me.btnExit = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Me.MainTab = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.TabControlEx
    Me.TabPage1 = New System.Windows.Forms.TabPage
    Me.chkGroupUnit01 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Me.numField18 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditNumber
    Me.LabelEx3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.numField17 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditNumber
    Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.cmbField16 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField15 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField14 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField13 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField12 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField11 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField10 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField9 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField5 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField6 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField7 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField8 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.cmbField1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Me.lblField1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField16 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField15 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField13 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField14 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField11 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField9 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField7 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField5 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField12 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField10 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField8 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField6 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.lblField2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.TabPage2 = New System.Windows.Forms.TabPage
    Me.LabelEx7 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.LabelEx4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.frgGrid = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
    Me.chkGroupUnit02 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Me.LabelEx8 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Me.UserID = New System.Windows.Forms.Label
    Me.GroupName = New System.Windows.Forms.Label
    Me.Member = New System.Windows.Forms.Label
    Me.lblUserNM = New System.Windows.Forms.Label
    Me.lblGroup = New System.Windows.Forms.Label
    Me.lblMemberID = New System.Windows.Forms.Label
    lblPGNM = New System.Windows.Forms.Label
    Me.CollapsePanel2.SuspendLayout()
    CType(Me.btnLogin, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.btnExit, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.MainTab.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    CType(Me.numField18, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numField17, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField16, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField15, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField13, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField14, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField11, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField9, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField7, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField5, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField12, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField10, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField8, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField6, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblField2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabPage2.SuspendLayout()
    CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'lblPGNM
    '
    lblPGNM.AutoSize = True
    lblPGNM.Font = New System.Drawing.Font("MS UI Gothic", 19.0!)
    lblPGNM.Location = New System.Drawing.Point(15, 21)
    lblPGNM.Name = "lblPGNM"
    lblPGNM.Size = New System.Drawing.Size(146, 26)
    lblPGNM.TabIndex = 15
    lblPGNM.Text = FORM_NM
    '
    'CollapsePanel2
    '
    Me.CollapsePanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.CollapsePanel2.Controls.Add(Me.btnLogin)
    Me.CollapsePanel2.Controls.Add(Me.btnExit)
    Me.CollapsePanel2.Location = New System.Drawing.Point(13, 634)
    Me.CollapsePanel2.Name = "CollapsePanel2"
    Me.CollapsePanel2.Size = New System.Drawing.Size(990, 49)
    Me.CollapsePanel2.TabIndex = 9
    '
    'btnLogin
    '
    Me.btnLogin.Assembly = ""
    Me.btnLogin.CanCustomilze = True
    Me.btnLogin.Group = CType(0, Short)
    Me.btnLogin.GuideText = Nothing
    Me.btnLogin.Location = New System.Drawing.Point(891, 11)
    Me.btnLogin.Method = ""
    Me.btnLogin.Name = "btnLogin"
    Me.btnLogin.Parameter = ""
    Me.btnLogin.Size = New System.Drawing.Size(85, 26)
    Me.btnLogin.TabIndex = 1
    Me.btnLogin.Text = "適用"
    Me.btnLogin.UseVisualStyleBackColor = True
    Me.btnLogin.Value = Nothing
    '
    'btnExit
    '
    Me.btnExit.Assembly = ""
    Me.btnExit.CanCustomilze = True
    Me.btnExit.Group = CType(0, Short)
    Me.btnExit.GuideText = Nothing
    Me.btnExit.Location = New System.Drawing.Point(6, 11)
    Me.btnExit.Method = ""
    Me.btnExit.Name = "btnExit"
    Me.btnExit.Parameter = ""
    Me.btnExit.Size = New System.Drawing.Size(85, 26)
    Me.btnExit.TabIndex = 0
    Me.btnExit.Text = "戻る"
    Me.btnExit.UseVisualStyleBackColor = True
    Me.btnExit.Value = Nothing
    '
    'MainTab
    '
    Me.MainTab.Controls.Add(Me.TabPage1)
    Me.MainTab.Controls.Add(Me.TabPage2)
    Me.MainTab.Group = CType(0, Short)
    Me.MainTab.GuideText = Nothing
    Me.MainTab.Location = New System.Drawing.Point(12, 125)
    Me.MainTab.Name = "MainTab"
    Me.MainTab.SelectedIndex = 0
    Me.MainTab.Size = New System.Drawing.Size(994, 502)
    Me.MainTab.TabIndex = 14
    Me.MainTab.Value = ""
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.chkGroupUnit01)
    Me.TabPage1.Controls.Add(Me.numField18)
    Me.TabPage1.Controls.Add(Me.LabelEx3)
    Me.TabPage1.Controls.Add(Me.numField17)
    Me.TabPage1.Controls.Add(Me.LabelEx1)
    Me.TabPage1.Controls.Add(Me.cmbField16)
    Me.TabPage1.Controls.Add(Me.cmbField15)
    Me.TabPage1.Controls.Add(Me.cmbField14)
    Me.TabPage1.Controls.Add(Me.cmbField13)
    Me.TabPage1.Controls.Add(Me.cmbField12)
    Me.TabPage1.Controls.Add(Me.cmbField11)
    Me.TabPage1.Controls.Add(Me.cmbField10)
    Me.TabPage1.Controls.Add(Me.cmbField9)
    Me.TabPage1.Controls.Add(Me.cmbField2)
    Me.TabPage1.Controls.Add(Me.cmbField3)
    Me.TabPage1.Controls.Add(Me.cmbField4)
    Me.TabPage1.Controls.Add(Me.cmbField5)
    Me.TabPage1.Controls.Add(Me.cmbField6)
    Me.TabPage1.Controls.Add(Me.cmbField7)
    Me.TabPage1.Controls.Add(Me.cmbField8)
    Me.TabPage1.Controls.Add(Me.cmbField1)
    Me.TabPage1.Controls.Add(Me.lblField1)
    Me.TabPage1.Controls.Add(Me.lblField16)
    Me.TabPage1.Controls.Add(Me.lblField15)
    Me.TabPage1.Controls.Add(Me.lblField13)
    Me.TabPage1.Controls.Add(Me.lblField14)
    Me.TabPage1.Controls.Add(Me.lblField11)
    Me.TabPage1.Controls.Add(Me.lblField9)
    Me.TabPage1.Controls.Add(Me.lblField7)
    Me.TabPage1.Controls.Add(Me.lblField5)
    Me.TabPage1.Controls.Add(Me.lblField3)
    Me.TabPage1.Controls.Add(Me.lblField12)
    Me.TabPage1.Controls.Add(Me.lblField10)
    Me.TabPage1.Controls.Add(Me.lblField8)
    Me.TabPage1.Controls.Add(Me.lblField6)
    Me.TabPage1.Controls.Add(Me.lblField4)
    Me.TabPage1.Controls.Add(Me.lblField2)
    Me.TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage1.Size = New System.Drawing.Size(986, 476)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "コントロールマスタ"
    Me.TabPage1.UseVisualStyleBackColor = True
    '
    'chkGroupUnit01
    '
    Me.chkGroupUnit01.AutoSize = True
    Me.chkGroupUnit01.CanCustomilze = True
    Me.chkGroupUnit01.Group = CType(0, Short)
    Me.chkGroupUnit01.GuideText = Nothing
    Me.chkGroupUnit01.Location = New System.Drawing.Point(25, 20)
    Me.chkGroupUnit01.Name = "chkGroupUnit01"
    Me.chkGroupUnit01.Size = New System.Drawing.Size(171, 16)
    Me.chkGroupUnit01.TabIndex = 42
    Me.chkGroupUnit01.Text = "グループ単位に設定を適用する"
    Me.chkGroupUnit01.UseVisualStyleBackColor = True
    Me.chkGroupUnit01.Value = False
    '
    'numField18
    '
    Me.numField18.AllowMinus = False
    Me.numField18.BackColor = System.Drawing.Color.White
    Me.numField18.BgColor = System.Drawing.Color.White
    Me.numField18.CanCustomilze = True
    Me.numField18.DecMaxValue = CType(999999999, Long)
    Me.numField18.DecMinValue = CType(0, Long)
    Me.numField18.DecPlaces = 0
    Me.numField18.FocusColor = System.Drawing.Color.LightBlue
    Me.numField18.ForeColor = System.Drawing.Color.Black
    Me.numField18.Format = Nothing
    Me.numField18.Group = CType(0, Short)
    Me.numField18.GuideText = Nothing
    Me.numField18.HighLightText = True
    Me.numField18.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.numField18.IsRequired = False
    Me.numField18.LinkLabelControl = Nothing
    Me.numField18.Location = New System.Drawing.Point(333, 299)
    Me.numField18.Name = "numField18"
    Me.numField18.Sign = False
    Me.numField18.Size = New System.Drawing.Size(154, 19)
    Me.numField18.TabIndex = 31
    Me.numField18.Value = ""
    '
    'LabelEx3
    '
    Me.LabelEx3.AutoSize = True
    Me.LabelEx3.Group = CType(0, Short)
    Me.LabelEx3.GuideText = Nothing
    Me.LabelEx3.Location = New System.Drawing.Point(23, 305)
    Me.LabelEx3.Name = "LabelEx3"
    Me.LabelEx3.Size = New System.Drawing.Size(101, 12)
    Me.LabelEx3.TabIndex = 39
    Me.LabelEx3.Text = "発送情報保持日数"
    Me.LabelEx3.Value = "発送情報保持日数"
    '
    'numField17
    '
    Me.numField17.AllowMinus = False
    Me.numField17.BackColor = System.Drawing.Color.White
    Me.numField17.BgColor = System.Drawing.Color.White
    Me.numField17.CanCustomilze = True
    Me.numField17.DecMaxValue = CType(999, Long)
    Me.numField17.DecMinValue = CType(0, Long)
    Me.numField17.DecPlaces = 0
    Me.numField17.FocusColor = System.Drawing.Color.LightBlue
    Me.numField17.ForeColor = System.Drawing.Color.Black
    Me.numField17.Format = Nothing
    Me.numField17.Group = CType(0, Short)
    Me.numField17.GuideText = Nothing
    Me.numField17.HighLightText = True
    Me.numField17.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.numField17.IsRequired = False
    Me.numField17.LinkLabelControl = Nothing
    Me.numField17.Location = New System.Drawing.Point(333, 274)
    Me.numField17.Name = "numField17"
    Me.numField17.Sign = False
    Me.numField17.Size = New System.Drawing.Size(154, 19)
    Me.numField17.TabIndex = 30
    Me.numField17.Value = ""
    '
    'LabelEx1
    '
    Me.LabelEx1.AutoSize = True
    Me.LabelEx1.Group = CType(0, Short)
    Me.LabelEx1.GuideText = Nothing
    Me.LabelEx1.Location = New System.Drawing.Point(23, 283)
    Me.LabelEx1.Name = "LabelEx1"
    Me.LabelEx1.Size = New System.Drawing.Size(155, 12)
    Me.LabelEx1.TabIndex = 37
    Me.LabelEx1.Text = "お届け先履歴検索の表示件数"
    Me.LabelEx1.Value = "お届け先履歴検索の表示件数"
    '
    'cmbField16
    '
    Me.cmbField16.BackColor = System.Drawing.Color.White
    Me.cmbField16.BgColor = System.Drawing.Color.White
    Me.cmbField16.CanCustomilze = True
    Me.cmbField16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField16.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField16.FormattingEnabled = True
    Me.cmbField16.Group = CType(0, Short)
    Me.cmbField16.GuideText = Nothing
    Me.cmbField16.IsRequired = False
    Me.cmbField16.KBN_NAME = "料金計算区分"
    Me.cmbField16.Location = New System.Drawing.Point(333, 251)
    Me.cmbField16.Name = "cmbField16"
    Me.cmbField16.Size = New System.Drawing.Size(154, 20)
    Me.cmbField16.TabIndex = 29
    Me.cmbField16.Value = ""
    '
    'cmbField15
    '
    Me.cmbField15.BackColor = System.Drawing.Color.White
    Me.cmbField15.BgColor = System.Drawing.Color.White
    Me.cmbField15.CanCustomilze = True
    Me.cmbField15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField15.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField15.FormattingEnabled = True
    Me.cmbField15.Group = CType(0, Short)
    Me.cmbField15.GuideText = Nothing
    Me.cmbField15.IsRequired = False
    Me.cmbField15.KBN_NAME = "料金計算区分"
    Me.cmbField15.Location = New System.Drawing.Point(333, 228)
    Me.cmbField15.Name = "cmbField15"
    Me.cmbField15.Size = New System.Drawing.Size(154, 20)
    Me.cmbField15.TabIndex = 28
    Me.cmbField15.Value = ""
    '
    'cmbField14
    '
    Me.cmbField14.BackColor = System.Drawing.Color.White
    Me.cmbField14.BgColor = System.Drawing.Color.White
    Me.cmbField14.CanCustomilze = True
    Me.cmbField14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField14.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField14.FormattingEnabled = True
    Me.cmbField14.Group = CType(0, Short)
    Me.cmbField14.GuideText = Nothing
    Me.cmbField14.IsRequired = False
    Me.cmbField14.KBN_NAME = "料金計算区分"
    Me.cmbField14.Location = New System.Drawing.Point(333, 205)
    Me.cmbField14.Name = "cmbField14"
    Me.cmbField14.Size = New System.Drawing.Size(154, 20)
    Me.cmbField14.TabIndex = 27
    Me.cmbField14.Value = ""
    '
    'cmbField13
    '
    Me.cmbField13.BackColor = System.Drawing.Color.White
    Me.cmbField13.BgColor = System.Drawing.Color.White
    Me.cmbField13.CanCustomilze = True
    Me.cmbField13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField13.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField13.FormattingEnabled = True
    Me.cmbField13.Group = CType(0, Short)
    Me.cmbField13.GuideText = Nothing
    Me.cmbField13.IsRequired = False
    Me.cmbField13.KBN_NAME = "料金計算区分"
    Me.cmbField13.Location = New System.Drawing.Point(333, 182)
    Me.cmbField13.Name = "cmbField13"
    Me.cmbField13.Size = New System.Drawing.Size(154, 20)
    Me.cmbField13.TabIndex = 26
    Me.cmbField13.Value = ""
    '
    'cmbField12
    '
    Me.cmbField12.BackColor = System.Drawing.Color.White
    Me.cmbField12.BgColor = System.Drawing.Color.White
    Me.cmbField12.CanCustomilze = True
    Me.cmbField12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField12.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField12.FormattingEnabled = True
    Me.cmbField12.Group = CType(0, Short)
    Me.cmbField12.GuideText = Nothing
    Me.cmbField12.IsRequired = False
    Me.cmbField12.KBN_NAME = "料金計算区分"
    Me.cmbField12.Location = New System.Drawing.Point(333, 159)
    Me.cmbField12.Name = "cmbField12"
    Me.cmbField12.Size = New System.Drawing.Size(154, 20)
    Me.cmbField12.TabIndex = 25
    Me.cmbField12.Value = ""
    '
    'cmbField11
    '
    Me.cmbField11.BackColor = System.Drawing.Color.White
    Me.cmbField11.BgColor = System.Drawing.Color.White
    Me.cmbField11.CanCustomilze = True
    Me.cmbField11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField11.Enabled = False
    Me.cmbField11.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField11.FormattingEnabled = True
    Me.cmbField11.Group = CType(0, Short)
    Me.cmbField11.GuideText = Nothing
    Me.cmbField11.IsRequired = False
    Me.cmbField11.KBN_NAME = "料金計算区分"
    Me.cmbField11.Location = New System.Drawing.Point(333, 136)
    Me.cmbField11.Name = "cmbField11"
    Me.cmbField11.Size = New System.Drawing.Size(154, 20)
    Me.cmbField11.TabIndex = 24
    Me.cmbField11.Value = ""
    '
    'cmbField10
    '
    Me.cmbField10.BackColor = System.Drawing.Color.White
    Me.cmbField10.BgColor = System.Drawing.Color.White
    Me.cmbField10.CanCustomilze = True
    Me.cmbField10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField10.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField10.FormattingEnabled = True
    Me.cmbField10.Group = CType(0, Short)
    Me.cmbField10.GuideText = Nothing
    Me.cmbField10.IsRequired = False
    Me.cmbField10.KBN_NAME = "料金計算区分"
    Me.cmbField10.Location = New System.Drawing.Point(333, 113)
    Me.cmbField10.Name = "cmbField10"
    Me.cmbField10.Size = New System.Drawing.Size(154, 20)
    Me.cmbField10.TabIndex = 23
    Me.cmbField10.Value = ""
    '
    'cmbField9
    '
    Me.cmbField9.BackColor = System.Drawing.Color.White
    Me.cmbField9.BgColor = System.Drawing.Color.White
    Me.cmbField9.CanCustomilze = True
    Me.cmbField9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField9.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField9.FormattingEnabled = True
    Me.cmbField9.Group = CType(0, Short)
    Me.cmbField9.GuideText = Nothing
    Me.cmbField9.IsRequired = False
    Me.cmbField9.KBN_NAME = "料金計算区分"
    Me.cmbField9.Location = New System.Drawing.Point(333, 441)
    Me.cmbField9.Name = "cmbField9"
    Me.cmbField9.Size = New System.Drawing.Size(154, 20)
    Me.cmbField9.TabIndex = 37
    Me.cmbField9.Value = ""
    '
    'cmbField2
    '
    Me.cmbField2.BackColor = System.Drawing.Color.White
    Me.cmbField2.BgColor = System.Drawing.Color.White
    Me.cmbField2.CanCustomilze = True
    Me.cmbField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField2.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField2.FormattingEnabled = True
    Me.cmbField2.Group = CType(0, Short)
    Me.cmbField2.GuideText = Nothing
    Me.cmbField2.IsRequired = False
    Me.cmbField2.KBN_NAME = "料金計算区分"
    Me.cmbField2.Location = New System.Drawing.Point(333, 323)
    Me.cmbField2.Name = "cmbField2"
    Me.cmbField2.Size = New System.Drawing.Size(154, 20)
    Me.cmbField2.TabIndex = 32
    Me.cmbField2.Value = ""
    '
    'cmbField3
    '
    Me.cmbField3.BackColor = System.Drawing.Color.White
    Me.cmbField3.BgColor = System.Drawing.Color.White
    Me.cmbField3.CanCustomilze = True
    Me.cmbField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField3.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField3.FormattingEnabled = True
    Me.cmbField3.Group = CType(0, Short)
    Me.cmbField3.GuideText = Nothing
    Me.cmbField3.IsRequired = False
    Me.cmbField3.KBN_NAME = "料金計算区分"
    Me.cmbField3.Location = New System.Drawing.Point(333, 346)
    Me.cmbField3.Name = "cmbField3"
    Me.cmbField3.Size = New System.Drawing.Size(154, 20)
    Me.cmbField3.TabIndex = 33
    Me.cmbField3.Value = ""
    '
    'cmbField4
    '
    Me.cmbField4.BackColor = System.Drawing.Color.White
    Me.cmbField4.BgColor = System.Drawing.Color.White
    Me.cmbField4.CanCustomilze = True
    Me.cmbField4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField4.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField4.FormattingEnabled = True
    Me.cmbField4.Group = CType(0, Short)
    Me.cmbField4.GuideText = Nothing
    Me.cmbField4.IsRequired = False
    Me.cmbField4.KBN_NAME = "料金計算区分"
    Me.cmbField4.Location = New System.Drawing.Point(333, 66)
    Me.cmbField4.Name = "cmbField4"
    Me.cmbField4.Size = New System.Drawing.Size(154, 20)
    Me.cmbField4.TabIndex = 21
    Me.cmbField4.Value = ""
    '
    'cmbField5
    '
    Me.cmbField5.BackColor = System.Drawing.Color.White
    Me.cmbField5.BgColor = System.Drawing.Color.White
    Me.cmbField5.CanCustomilze = True
    Me.cmbField5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField5.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField5.FormattingEnabled = True
    Me.cmbField5.Group = CType(0, Short)
    Me.cmbField5.GuideText = Nothing
    Me.cmbField5.IsRequired = False
    Me.cmbField5.KBN_NAME = "料金計算区分"
    Me.cmbField5.Location = New System.Drawing.Point(333, 370)
    Me.cmbField5.Name = "cmbField5"
    Me.cmbField5.Size = New System.Drawing.Size(154, 20)
    Me.cmbField5.TabIndex = 34
    Me.cmbField5.Value = ""
    '
    'cmbField6
    '
    Me.cmbField6.BackColor = System.Drawing.Color.White
    Me.cmbField6.BgColor = System.Drawing.Color.White
    Me.cmbField6.CanCustomilze = True
    Me.cmbField6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField6.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField6.FormattingEnabled = True
    Me.cmbField6.Group = CType(0, Short)
    Me.cmbField6.GuideText = Nothing
    Me.cmbField6.IsRequired = False
    Me.cmbField6.KBN_NAME = "料金計算区分"
    Me.cmbField6.Location = New System.Drawing.Point(333, 393)
    Me.cmbField6.Name = "cmbField6"
    Me.cmbField6.Size = New System.Drawing.Size(154, 20)
    Me.cmbField6.TabIndex = 35
    Me.cmbField6.Value = ""
    '
    'cmbField7
    '
    Me.cmbField7.BackColor = System.Drawing.Color.White
    Me.cmbField7.BgColor = System.Drawing.Color.White
    Me.cmbField7.CanCustomilze = True
    Me.cmbField7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField7.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField7.FormattingEnabled = True
    Me.cmbField7.Group = CType(0, Short)
    Me.cmbField7.GuideText = Nothing
    Me.cmbField7.IsRequired = False
    Me.cmbField7.KBN_NAME = "料金計算区分"
    Me.cmbField7.Location = New System.Drawing.Point(333, 90)
    Me.cmbField7.Name = "cmbField7"
    Me.cmbField7.Size = New System.Drawing.Size(154, 20)
    Me.cmbField7.TabIndex = 22
    Me.cmbField7.Value = ""
    '
    'cmbField8
    '
    Me.cmbField8.BackColor = System.Drawing.Color.White
    Me.cmbField8.BgColor = System.Drawing.Color.White
    Me.cmbField8.CanCustomilze = True
    Me.cmbField8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField8.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField8.FormattingEnabled = True
    Me.cmbField8.Group = CType(0, Short)
    Me.cmbField8.GuideText = Nothing
    Me.cmbField8.IsRequired = False
    Me.cmbField8.KBN_NAME = "料金計算区分"
    Me.cmbField8.Location = New System.Drawing.Point(333, 418)
    Me.cmbField8.Name = "cmbField8"
    Me.cmbField8.Size = New System.Drawing.Size(154, 20)
    Me.cmbField8.TabIndex = 36
    Me.cmbField8.Value = ""
    '
    'cmbField1
    '
    Me.cmbField1.BackColor = System.Drawing.Color.White
    Me.cmbField1.BgColor = System.Drawing.Color.White
    Me.cmbField1.CanCustomilze = True
    Me.cmbField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbField1.FocusColor = System.Drawing.Color.LightBlue
    Me.cmbField1.FormattingEnabled = True
    Me.cmbField1.Group = CType(0, Short)
    Me.cmbField1.GuideText = Nothing
    Me.cmbField1.IsRequired = False
    Me.cmbField1.KBN_NAME = "料金計算区分"
    Me.cmbField1.Location = New System.Drawing.Point(333, 42)
    Me.cmbField1.Name = "cmbField1"
    Me.cmbField1.Size = New System.Drawing.Size(154, 20)
    Me.cmbField1.TabIndex = 20
    Me.cmbField1.Value = ""
    '
    'lblField1
    '
    Me.lblField1.AutoSize = True
    Me.lblField1.Group = CType(0, Short)
    Me.lblField1.GuideText = Nothing
    Me.lblField1.Location = New System.Drawing.Point(23, 121)
    Me.lblField1.Name = "lblField1"
    Me.lblField1.Size = New System.Drawing.Size(253, 12)
    Me.lblField1.TabIndex = 19
    Me.lblField1.Text = "集荷先コード・電話番号で検索できたら入力しない。"
    Me.lblField1.Value = "集荷先コード・電話番号で検索できたら入力しない。"
    '
    'lblField16
    '
    Me.lblField16.AutoSize = True
    Me.lblField16.Group = CType(0, Short)
    Me.lblField16.GuideText = Nothing
    Me.lblField16.Location = New System.Drawing.Point(23, 144)
    Me.lblField16.Name = "lblField16"
    Me.lblField16.Size = New System.Drawing.Size(195, 12)
    Me.lblField16.TabIndex = 18
    Me.lblField16.Text = "複写式送り状のお問い合わせ番号入力"
    Me.lblField16.Value = "複写式送り状のお問い合わせ番号入力"
    '
    'lblField15
    '
    Me.lblField15.AutoSize = True
    Me.lblField15.Group = CType(0, Short)
    Me.lblField15.GuideText = Nothing
    Me.lblField15.Location = New System.Drawing.Point(23, 424)
    Me.lblField15.Name = "lblField15"
    Me.lblField15.Size = New System.Drawing.Size(208, 12)
    Me.lblField15.TabIndex = 17
    Me.lblField15.Text = "集荷先コードから電話帳マスタ検索を行う。"
    Me.lblField15.Value = "集荷先コードから電話帳マスタ検索を行う。"
    '
    'lblField13
    '
    Me.lblField13.AutoSize = True
    Me.lblField13.Group = CType(0, Short)
    Me.lblField13.GuideText = Nothing
    Me.lblField13.Location = New System.Drawing.Point(23, 447)
    Me.lblField13.Name = "lblField13"
    Me.lblField13.Size = New System.Drawing.Size(229, 12)
    Me.lblField13.TabIndex = 16
    Me.lblField13.Text = "集荷先電話番号から電話帳マスタ検索を行う。"
    Me.lblField13.Value = "集荷先電話番号から電話帳マスタ検索を行う。"
    '
    'lblField14
    '
    Me.lblField14.AutoSize = True
    Me.lblField14.Group = CType(0, Short)
    Me.lblField14.GuideText = Nothing
    Me.lblField14.Location = New System.Drawing.Point(23, 190)
    Me.lblField14.Name = "lblField14"
    Me.lblField14.Size = New System.Drawing.Size(171, 12)
    Me.lblField14.TabIndex = 15
    Me.lblField14.Text = "マスタ登録時参照方法（お届け先）"
    Me.lblField14.Value = "マスタ登録時参照方法（お届け先）"
    '
    'lblField11
    '
    Me.lblField11.AutoSize = True
    Me.lblField11.Group = CType(0, Short)
    Me.lblField11.GuideText = Nothing
    Me.lblField11.Location = New System.Drawing.Point(23, 167)
    Me.lblField11.Name = "lblField11"
    Me.lblField11.Size = New System.Drawing.Size(172, 12)
    Me.lblField11.TabIndex = 14
    Me.lblField11.Text = "マスタ登録時参照方法（ご依頼主）"
    Me.lblField11.Value = "マスタ登録時参照方法（ご依頼主）"
    '
    'lblField9
    '
    Me.lblField9.AutoSize = True
    Me.lblField9.Group = CType(0, Short)
    Me.lblField9.GuideText = Nothing
    Me.lblField9.Location = New System.Drawing.Point(23, 213)
    Me.lblField9.Name = "lblField9"
    Me.lblField9.Size = New System.Drawing.Size(163, 12)
    Me.lblField9.TabIndex = 13
    Me.lblField9.Text = "マスタ登録時参照方法（集荷先）"
    Me.lblField9.Value = "マスタ登録時参照方法（集荷先）"
    '
    'lblField7
    '
    Me.lblField7.AutoSize = True
    Me.lblField7.Group = CType(0, Short)
    Me.lblField7.GuideText = Nothing
    Me.lblField7.Location = New System.Drawing.Point(23, 352)
    Me.lblField7.Name = "lblField7"
    Me.lblField7.Size = New System.Drawing.Size(238, 12)
    Me.lblField7.TabIndex = 12
    Me.lblField7.Text = "ご依頼主電話番号から電話帳マスタ検索を行う。"
    Me.lblField7.Value = "ご依頼主電話番号から電話帳マスタ検索を行う。"
    '
    'lblField5
    '
    Me.lblField5.AutoSize = True
    Me.lblField5.Group = CType(0, Short)
    Me.lblField5.GuideText = Nothing
    Me.lblField5.Location = New System.Drawing.Point(23, 329)
    Me.lblField5.Name = "lblField5"
    Me.lblField5.Size = New System.Drawing.Size(217, 12)
    Me.lblField5.TabIndex = 11
    Me.lblField5.Text = "ご依頼主コードから電話帳マスタ検索を行う。"
    Me.lblField5.Value = "ご依頼主コードから電話帳マスタ検索を行う。"
    '
    'lblField3
    '
    Me.lblField3.AutoSize = True
    Me.lblField3.Group = CType(0, Short)
    Me.lblField3.GuideText = Nothing
    Me.lblField3.Location = New System.Drawing.Point(23, 50)
    Me.lblField3.Name = "lblField3"
    Me.lblField3.Size = New System.Drawing.Size(134, 12)
    Me.lblField3.TabIndex = 10
    Me.lblField3.Text = "登録時に即時印刷をする。"
    Me.lblField3.Value = "登録時に即時印刷をする。"
    '
    'lblField12
    '
    Me.lblField12.AutoSize = True
    Me.lblField12.Group = CType(0, Short)
    Me.lblField12.GuideText = Nothing
    Me.lblField12.Location = New System.Drawing.Point(23, 236)
    Me.lblField12.Name = "lblField12"
    Me.lblField12.Size = New System.Drawing.Size(151, 12)
    Me.lblField12.TabIndex = 9
    Me.lblField12.Text = "マスタ登録時参照方法（記事）"
    Me.lblField12.Value = "マスタ登録時参照方法（記事）"
    '
    'lblField10
    '
    Me.lblField10.AutoSize = True
    Me.lblField10.Group = CType(0, Short)
    Me.lblField10.GuideText = Nothing
    Me.lblField10.Location = New System.Drawing.Point(23, 73)
    Me.lblField10.Name = "lblField10"
    Me.lblField10.Size = New System.Drawing.Size(262, 12)
    Me.lblField10.TabIndex = 8
    Me.lblField10.Text = "ご依頼主コード・電話番号で検索できたら入力しない。"
    Me.lblField10.Value = "ご依頼主コード・電話番号で検索できたら入力しない。"
    '
    'lblField8
    '
    Me.lblField8.AutoSize = True
    Me.lblField8.Group = CType(0, Short)
    Me.lblField8.GuideText = Nothing
    Me.lblField8.Location = New System.Drawing.Point(23, 98)
    Me.lblField8.Name = "lblField8"
    Me.lblField8.Size = New System.Drawing.Size(261, 12)
    Me.lblField8.TabIndex = 7
    Me.lblField8.Text = "お届け先コード・電話番号で検索できたら入力しない。"
    Me.lblField8.Value = "お届け先コード・電話番号で検索できたら入力しない。"
    '
    'lblField6
    '
    Me.lblField6.AutoSize = True
    Me.lblField6.Group = CType(0, Short)
    Me.lblField6.GuideText = Nothing
    Me.lblField6.Location = New System.Drawing.Point(23, 259)
    Me.lblField6.Name = "lblField6"
    Me.lblField6.Size = New System.Drawing.Size(151, 12)
    Me.lblField6.TabIndex = 6
    Me.lblField6.Text = "マスタ登録時参照方法（商品）"
    Me.lblField6.Value = "マスタ登録時参照方法（商品）"
    '
    'lblField4
    '
    Me.lblField4.AutoSize = True
    Me.lblField4.Group = CType(0, Short)
    Me.lblField4.GuideText = Nothing
    Me.lblField4.Location = New System.Drawing.Point(23, 399)
    Me.lblField4.Name = "lblField4"
    Me.lblField4.Size = New System.Drawing.Size(237, 12)
    Me.lblField4.TabIndex = 5
    Me.lblField4.Text = "お届け先電話番号から電話帳マスタ検索を行う。"
    Me.lblField4.Value = "お届け先電話番号から電話帳マスタ検索を行う。"
    '
    'lblField2
    '
    Me.lblField2.AutoSize = True
    Me.lblField2.Group = CType(0, Short)
    Me.lblField2.GuideText = Nothing
    Me.lblField2.Location = New System.Drawing.Point(23, 376)
    Me.lblField2.Name = "lblField2"
    Me.lblField2.Size = New System.Drawing.Size(216, 12)
    Me.lblField2.TabIndex = 4
    Me.lblField2.Text = "お届け先コードから電話帳マスタ検索を行う。"
    Me.lblField2.Value = "お届け先コードから電話帳マスタ検索を行う。"
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.LabelEx7)
    Me.TabPage2.Controls.Add(Me.LabelEx4)
    Me.TabPage2.Controls.Add(Me.frgGrid)
    Me.TabPage2.Controls.Add(Me.chkGroupUnit02)
    Me.TabPage2.Controls.Add(Me.LabelEx8)
    Me.TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Size = New System.Drawing.Size(986, 490)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "集約条件設定"
    Me.TabPage2.UseVisualStyleBackColor = True
    '
    'LabelEx7
    '
    Me.LabelEx7.BackColor = System.Drawing.Color.Transparent
    Me.LabelEx7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.LabelEx7.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.LabelEx7.Group = CType(0, Short)
    Me.LabelEx7.GuideText = Nothing
    Me.LabelEx7.Location = New System.Drawing.Point(638, 44)
    Me.LabelEx7.Name = "LabelEx7"
    Me.LabelEx7.Size = New System.Drawing.Size(167, 25)
    Me.LabelEx7.TabIndex = 46
    Me.LabelEx7.Text = "お届け先"
    Me.LabelEx7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.LabelEx7.Value = "お届け先"
    '
    'LabelEx4
    '
    Me.LabelEx4.BackColor = System.Drawing.Color.Transparent
    Me.LabelEx4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.LabelEx4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.LabelEx4.Group = CType(0, Short)
    Me.LabelEx4.GuideText = Nothing
    Me.LabelEx4.Location = New System.Drawing.Point(470, 44)
    Me.LabelEx4.Name = "LabelEx4"
    Me.LabelEx4.Size = New System.Drawing.Size(166, 25)
    Me.LabelEx4.TabIndex = 45
    Me.LabelEx4.Text = "ご依頼主"
    Me.LabelEx4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.LabelEx4.Value = "ご依頼主"
    '
    'frgGrid
    '
    Me.frgGrid.AllCheckBox = Nothing
    Me.frgGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
    Me.frgGrid.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
    Me.frgGrid.AutoGenerateColumns = False
    Me.frgGrid.ColumnInfo = resources.GetString("frgGrid.ColumnInfo")
    Me.frgGrid.Group = CType(0, Short)
    Me.frgGrid.GuideText = Nothing
    Me.frgGrid.Location = New System.Drawing.Point(5, 69)
    Me.frgGrid.Name = "frgGrid"
    Me.frgGrid.Rows.Count = 1
    Me.frgGrid.Rows.DefaultSize = 18
    Me.frgGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.frgGrid.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
    Me.frgGrid.Size = New System.Drawing.Size(978, 419)
    Me.frgGrid.StyleInfo = resources.GetString("frgGrid.StyleInfo")
    Me.frgGrid.TabIndex = 44
    Me.frgGrid.Value = Nothing
    '
    'chkGroupUnit02
    '
    Me.chkGroupUnit02.AutoSize = True
    Me.chkGroupUnit02.CanCustomilze = True
    Me.chkGroupUnit02.Group = CType(0, Short)
    Me.chkGroupUnit02.GuideText = Nothing
    Me.chkGroupUnit02.Location = New System.Drawing.Point(5, 51)
    Me.chkGroupUnit02.Name = "chkGroupUnit02"
    Me.chkGroupUnit02.Size = New System.Drawing.Size(171, 16)
    Me.chkGroupUnit02.TabIndex = 43
    Me.chkGroupUnit02.Text = "グループ単位に設定を適用する"
    Me.chkGroupUnit02.UseVisualStyleBackColor = True
    Me.chkGroupUnit02.Value = False
    '
    'LabelEx8
    '
    Me.LabelEx8.BackColor = System.Drawing.Color.Transparent
    Me.LabelEx8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.LabelEx8.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.LabelEx8.Group = CType(0, Short)
    Me.LabelEx8.GuideText = Nothing
    Me.LabelEx8.Location = New System.Drawing.Point(272, 11)
    Me.LabelEx8.Name = "LabelEx8"
    Me.LabelEx8.Size = New System.Drawing.Size(691, 58)
    Me.LabelEx8.TabIndex = 47
    Me.LabelEx8.Text = "集約する条件を選択してください"
    Me.LabelEx8.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.LabelEx8.Value = "集約する条件を選択してください"
    '
    'UserID
    '
    Me.UserID.AutoSize = True
    Me.UserID.Location = New System.Drawing.Point(130, 103)
    Me.UserID.Name = "UserID"
    Me.UserID.Size = New System.Drawing.Size(0, 12)
    Me.UserID.TabIndex = 21
    '
    'GroupName
    '
    Me.GroupName.AutoSize = True
    Me.GroupName.Location = New System.Drawing.Point(130, 79)
    Me.GroupName.Name = "GroupName"
    Me.GroupName.Size = New System.Drawing.Size(0, 12)
    Me.GroupName.TabIndex = 20
    '
    'Member
    '
    Me.Member.AutoSize = True
    Me.Member.Location = New System.Drawing.Point(130, 55)
    Me.Member.Name = "Member"
    Me.Member.Size = New System.Drawing.Size(0, 12)
    Me.Member.TabIndex = 19
    '
    'lblUserNM
    '
    Me.lblUserNM.AutoSize = True
    Me.lblUserNM.Location = New System.Drawing.Point(28, 103)
    Me.lblUserNM.Name = "lblUserNM"
    Me.lblUserNM.Size = New System.Drawing.Size(51, 12)
    Me.lblUserNM.TabIndex = 18
    Me.lblUserNM.Text = "ユーザー："
    '
    'lblGroup
    '
    Me.lblGroup.AutoSize = True
    Me.lblGroup.Location = New System.Drawing.Point(28, 79)
    Me.lblGroup.Name = "lblGroup"
    Me.lblGroup.Size = New System.Drawing.Size(49, 12)
    Me.lblGroup.TabIndex = 17
    Me.lblGroup.Text = "グループ："
    '
    'lblMemberID
    '
    Me.lblMemberID.AutoSize = True
    Me.lblMemberID.Location = New System.Drawing.Point(28, 55)
    Me.lblMemberID.Name = "lblMemberID"
    Me.lblMemberID.Size = New System.Drawing.Size(46, 12)
    Me.lblMemberID.TabIndex = 16
    Me.lblMemberID.Text = "会員ID："
    '
    'OptionForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.ClientSize = New System.Drawing.Size(1014, 687)
    Me.Controls.Add(Me.UserID)
    Me.Controls.Add(Me.GroupName)
    Me.Controls.Add(Me.Member)
    Me.Controls.Add(Me.lblUserNM)
    Me.Controls.Add(Me.lblGroup)
    Me.Controls.Add(Me.lblMemberID)
    Me.Controls.Add(lblPGNM)
    Me.Controls.Add(Me.MainTab)
    Me.Controls.Add(Me.CollapsePanel2)
    Me.Name = "Frm420107M29P01V01"
    Me.Text = FORM_NM
    Me.CollapsePanel2.ResumeLayout(False)
    CType(Me.btnLogin, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.btnExit, System.ComponentModel.ISupportInitialize).EndInit()
    Me.MainTab.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.TabPage1.PerformLayout()
    CType(Me.numField18, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numField17, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField16, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField15, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField13, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField14, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField11, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField9, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField7, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField5, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField12, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField10, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField8, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField6, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblField2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabPage2.ResumeLayout(False)
    Me.TabPage2.PerformLayout()
    CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents pnlHead As Z01I01V01.Controls.CollapsePanel
  Friend WithEvents EditText4 As Z01I01V01.Controls.EditText
  Friend WithEvents LabelEx6 As Z01I01V01.Controls.LabelEx
  Friend WithEvents EditText3 As Z01I01V01.Controls.EditText
  Friend WithEvents LabelEx5 As Z01I01V01.Controls.LabelEx
  Friend WithEvents EditText2 As Z01I01V01.Controls.EditText
  Friend WithEvents LabelEx2 As Z01I01V01.Controls.LabelEx
  Friend WithEvents CheckBoxEx2 As Z01I01V01.Controls.CheckBoxEx
  Friend WithEvents CheckBoxEx1 As Z01I01V01.Controls.CheckBoxEx
  Friend WithEvents chkGomi As Z01I01V01.Controls.CheckBoxEx
  Friend WithEvents txtKiji_cd As Z01I01V01.Controls.EditText
  Friend WithEvents lblYubinBango As Z01I01V01.Controls.LabelEx
  Friend WithEvents txtKiji_nm As Z01I01V01.Controls.EditText
  Friend WithEvents lblKokyaku As Z01I01V01.Controls.LabelEx
  Friend WithEvents btnClear As Z01I01V01.Controls.FunctionButton
  Friend WithEvents pnlGrid As Z01I01V01.Controls.CollapsePanel
  Friend WithEvents grpDetail As Z01I01V01.Controls.CollapseGroupBox
  Friend WithEvents lblTodofuken As Z01I01V01.Controls.LabelEx
  Friend WithEvents chkBunrui_kbn As Z01I01V01.Controls.DropDown
  Friend WithEvents btnSearch As Z01I01V01.Controls.FunctionButton
  Friend WithEvents CollapsePanel2 As Z01I01V01.Controls.CollapsePanel
  Friend WithEvents btnLogin As Z01I01V01.Controls.FunctionButton
  Friend WithEvents btnExit As Z01I01V01.Controls.FunctionButton
  Friend WithEvents MainTab As Z01I01V01.Controls.TabControlEx
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents lblField1 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField16 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField15 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField13 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField14 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField11 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField9 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField7 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField5 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField3 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField12 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField10 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField8 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField6 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField4 As Z01I01V01.Controls.LabelEx
  Friend WithEvents lblField2 As Z01I01V01.Controls.LabelEx
  Friend WithEvents cmbField16 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField15 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField14 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField13 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField12 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField11 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField10 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField9 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField2 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField3 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField4 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField5 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField6 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField7 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField8 As Z01I01V01.Controls.DropDown
  Friend WithEvents cmbField1 As Z01I01V01.Controls.DropDown
  Friend WithEvents UserID As System.Windows.Forms.Label
  Friend WithEvents GroupName As System.Windows.Forms.Label
  Friend WithEvents Member As System.Windows.Forms.Label
  Friend WithEvents lblUserNM As System.Windows.Forms.Label
  Friend WithEvents lblGroup As System.Windows.Forms.Label
  Friend WithEvents lblMemberID As System.Windows.Forms.Label
  Friend WithEvents LabelEx1 As Z01I01V01.Controls.LabelEx
  Friend WithEvents numField17 As Z01I01V01.Controls.EditNumber
  Friend WithEvents chkGroupUnit01 As Z01I01V01.Controls.CheckBoxEx
  Friend WithEvents numField18 As Z01I01V01.Controls.EditNumber
  Friend WithEvents LabelEx3 As Z01I01V01.Controls.LabelEx
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents frgGrid As Z01I01V01.Controls.FlexGridEx
  Friend WithEvents chkGroupUnit02 As Z01I01V01.Controls.CheckBoxEx
  Friend WithEvents LabelEx7 As Z01I01V01.Controls.LabelEx
  Friend WithEvents LabelEx4 As Z01I01V01.Controls.LabelEx
  Friend WithEvents LabelEx8 As Z01I01V01.Controls.LabelEx

End Class
