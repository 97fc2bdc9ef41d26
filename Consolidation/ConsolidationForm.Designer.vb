<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConsolidationForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnKaijyo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.btnShuyaku = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.btnExit = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.UserID = New System.Windows.Forms.Label()
        Me.GroupName = New System.Windows.Forms.Label()
        Me.Member = New System.Windows.Forms.Label()
        Me.lblUserNM = New System.Windows.Forms.Label()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblMemberID = New System.Windows.Forms.Label()
        Me.txtOmoiawaseiBangoTo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.LabelEx17 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.txtOmoiawaseiBangoFrom = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.txtJyuChuBangouTo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.LabelEx16 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.txtJyuChuBangouFrom = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.txtOyakusamaSenYouBangoTo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.LabelEx15 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.txtOyakusamaSenYouBangoFrom = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.drpShoriBiTo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown()
        Me.LabelEx14 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.drpShoriBiFrom = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown()
        Me.LabelEx13 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx12 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx11 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx10 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx9 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx8 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx7 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx6 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx5 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.LabelEx2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.btnShuyakuJyoken = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.drpOkurijyoShubetu = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown()
        Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.edTorokuBiFrom = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate()
        Me.edTorokuBiTo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate()
        Me.edHasoYoteiBiFrom = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate()
        Me.edHasoYoteiBiTo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate()
        Me.edShukaKigenBiFrom = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate()
        Me.edShukaKigenBiTo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate()
        Me.edTouchakuKigenBiFrom = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate()
        Me.edTouchakuKigenBiTo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Dim lblPGNM As System.Windows.Forms.Label
        lblPGNM = New System.Windows.Forms.Label()
        CType(Me.btnKaijyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnShuyaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnExit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOmoiawaseiBangoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOmoiawaseiBangoFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuChuBangouTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuChuBangouFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOyakusamaSenYouBangoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOyakusamaSenYouBangoFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnShuyakuJyoken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edTorokuBiFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edTorokuBiTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edHasoYoteiBiFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edHasoYoteiBiTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edShukaKigenBiFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edShukaKigenBiTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edTouchakuKigenBiFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edTouchakuKigenBiTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPGNM
        '
        lblPGNM.AutoSize = True
        lblPGNM.Font = New System.Drawing.Font("MS UI Gothic", 19.0!)
        lblPGNM.Location = New System.Drawing.Point(15, 21)
        lblPGNM.Name = "lblPGNM"
        lblPGNM.Size = New System.Drawing.Size(116, 26)
        lblPGNM.TabIndex = 15
        lblPGNM.Text = "集約設定"
        '
        'btnKaijyo
        '
        Me.btnKaijyo.Assembly = ""
        Me.btnKaijyo.CanCustomilze = True
        Me.btnKaijyo.Group = CType(0, Short)
        Me.btnKaijyo.GuideText = Nothing
        Me.btnKaijyo.Location = New System.Drawing.Point(795, 18)
        Me.btnKaijyo.Method = ""
        Me.btnKaijyo.Name = "btnKaijyo"
        Me.btnKaijyo.Parameter = ""
        Me.btnKaijyo.Size = New System.Drawing.Size(85, 32)
        Me.btnKaijyo.TabIndex = 2
        Me.btnKaijyo.Text = "解除"
        Me.btnKaijyo.UseVisualStyleBackColor = True
        Me.btnKaijyo.Value = Nothing
        '
        'btnShuyaku
        '
        Me.btnShuyaku.Assembly = ""
        Me.btnShuyaku.CanCustomilze = True
        Me.btnShuyaku.Group = CType(0, Short)
        Me.btnShuyaku.GuideText = Nothing
        Me.btnShuyaku.Location = New System.Drawing.Point(886, 18)
        Me.btnShuyaku.Method = ""
        Me.btnShuyaku.Name = "btnShuyaku"
        Me.btnShuyaku.Parameter = ""
        Me.btnShuyaku.Size = New System.Drawing.Size(85, 32)
        Me.btnShuyaku.TabIndex = 1
        Me.btnShuyaku.Text = "集約"
        Me.btnShuyaku.UseVisualStyleBackColor = True
        Me.btnShuyaku.Value = Nothing
        '
        'btnExit
        '
        Me.btnExit.Assembly = ""
        Me.btnExit.CanCustomilze = True
        Me.btnExit.Group = CType(0, Short)
        Me.btnExit.GuideText = Nothing
        Me.btnExit.Location = New System.Drawing.Point(11, 18)
        Me.btnExit.Method = ""
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Parameter = ""
        Me.btnExit.Size = New System.Drawing.Size(85, 32)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "戻る"
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.Value = Nothing
        '
        'UserID
        '
        Me.UserID.AutoSize = True
        Me.UserID.Location = New System.Drawing.Point(124, 90)
        Me.UserID.Name = "UserID"
        Me.UserID.Size = New System.Drawing.Size(0, 12)
        Me.UserID.TabIndex = 21
        '
        'GroupName
        '
        Me.GroupName.AutoSize = True
        Me.GroupName.Location = New System.Drawing.Point(124, 73)
        Me.GroupName.Name = "GroupName"
        Me.GroupName.Size = New System.Drawing.Size(0, 12)
        Me.GroupName.TabIndex = 20
        '
        'Member
        '
        Me.Member.AutoSize = True
        Me.Member.Location = New System.Drawing.Point(124, 55)
        Me.Member.Name = "Member"
        Me.Member.Size = New System.Drawing.Size(0, 12)
        Me.Member.TabIndex = 19
        '
        'lblUserNM
        '
        Me.lblUserNM.AutoSize = True
        Me.lblUserNM.Location = New System.Drawing.Point(22, 90)
        Me.lblUserNM.Name = "lblUserNM"
        Me.lblUserNM.Size = New System.Drawing.Size(51, 12)
        Me.lblUserNM.TabIndex = 18
        Me.lblUserNM.Text = "ユーザー："
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(22, 73)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(49, 12)
        Me.lblGroup.TabIndex = 17
        Me.lblGroup.Text = "グループ："
        '
        'lblMemberID
        '
        Me.lblMemberID.AutoSize = True
        Me.lblMemberID.Location = New System.Drawing.Point(22, 55)
        Me.lblMemberID.Name = "lblMemberID"
        Me.lblMemberID.Size = New System.Drawing.Size(46, 12)
        Me.lblMemberID.TabIndex = 16
        Me.lblMemberID.Text = "会員ID："
        '
        'txtOmoiawaseiBangoTo
        '
        Me.txtOmoiawaseiBangoTo.AllowSpace = False
        Me.txtOmoiawaseiBangoTo.BackColor = System.Drawing.Color.White
        Me.txtOmoiawaseiBangoTo.BgColor = System.Drawing.Color.White
        Me.txtOmoiawaseiBangoTo.CanCustomilze = True
        Me.txtOmoiawaseiBangoTo.FocusColor = System.Drawing.Color.LightBlue
        Me.txtOmoiawaseiBangoTo.Format = Nothing
        Me.txtOmoiawaseiBangoTo.Group = CType(0, Short)
        Me.txtOmoiawaseiBangoTo.GuideText = Nothing
        Me.txtOmoiawaseiBangoTo.HighLightText = True
        Me.txtOmoiawaseiBangoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOmoiawaseiBangoTo.IsRequired = False
        Me.txtOmoiawaseiBangoTo.LinkLabelControl = Nothing
        Me.txtOmoiawaseiBangoTo.Location = New System.Drawing.Point(308, 402)
        Me.txtOmoiawaseiBangoTo.MaxLength = 20
        Me.txtOmoiawaseiBangoTo.Name = "txtOmoiawaseiBangoTo"
        Me.txtOmoiawaseiBangoTo.Size = New System.Drawing.Size(128, 19)
        Me.txtOmoiawaseiBangoTo.TabIndex = 34
        Me.txtOmoiawaseiBangoTo.Value = ""
        '
        'LabelEx17
        '
        Me.LabelEx17.AutoSize = True
        Me.LabelEx17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx17.Group = CType(0, Short)
        Me.LabelEx17.GuideText = Nothing
        Me.LabelEx17.Location = New System.Drawing.Point(281, 407)
        Me.LabelEx17.Name = "LabelEx17"
        Me.LabelEx17.Size = New System.Drawing.Size(22, 15)
        Me.LabelEx17.TabIndex = 33
        Me.LabelEx17.Text = "～"
        Me.LabelEx17.Value = "～"
        '
        'txtOmoiawaseiBangoFrom
        '
        Me.txtOmoiawaseiBangoFrom.AllowSpace = False
        Me.txtOmoiawaseiBangoFrom.BackColor = System.Drawing.Color.White
        Me.txtOmoiawaseiBangoFrom.BgColor = System.Drawing.Color.White
        Me.txtOmoiawaseiBangoFrom.CanCustomilze = True
        Me.txtOmoiawaseiBangoFrom.FocusColor = System.Drawing.Color.LightBlue
        Me.txtOmoiawaseiBangoFrom.Format = Nothing
        Me.txtOmoiawaseiBangoFrom.Group = CType(0, Short)
        Me.txtOmoiawaseiBangoFrom.GuideText = Nothing
        Me.txtOmoiawaseiBangoFrom.HighLightText = True
        Me.txtOmoiawaseiBangoFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOmoiawaseiBangoFrom.IsRequired = False
        Me.txtOmoiawaseiBangoFrom.LinkLabelControl = Nothing
        Me.txtOmoiawaseiBangoFrom.Location = New System.Drawing.Point(147, 403)
        Me.txtOmoiawaseiBangoFrom.MaxLength = 20
        Me.txtOmoiawaseiBangoFrom.Name = "txtOmoiawaseiBangoFrom"
        Me.txtOmoiawaseiBangoFrom.Size = New System.Drawing.Size(128, 19)
        Me.txtOmoiawaseiBangoFrom.TabIndex = 32
        Me.txtOmoiawaseiBangoFrom.Value = ""
        '
        'txtJyuChuBangouTo
        '
        Me.txtJyuChuBangouTo.AllowSpace = False
        Me.txtJyuChuBangouTo.BackColor = System.Drawing.Color.White
        Me.txtJyuChuBangouTo.BgColor = System.Drawing.Color.White
        Me.txtJyuChuBangouTo.CanCustomilze = True
        Me.txtJyuChuBangouTo.FocusColor = System.Drawing.Color.LightBlue
        Me.txtJyuChuBangouTo.Format = Nothing
        Me.txtJyuChuBangouTo.Group = CType(0, Short)
        Me.txtJyuChuBangouTo.GuideText = Nothing
        Me.txtJyuChuBangouTo.HighLightText = True
        Me.txtJyuChuBangouTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuChuBangouTo.IsRequired = False
        Me.txtJyuChuBangouTo.LinkLabelControl = Nothing
        Me.txtJyuChuBangouTo.Location = New System.Drawing.Point(308, 348)
        Me.txtJyuChuBangouTo.MaxLength = 10
        Me.txtJyuChuBangouTo.Name = "txtJyuChuBangouTo"
        Me.txtJyuChuBangouTo.Size = New System.Drawing.Size(128, 19)
        Me.txtJyuChuBangouTo.TabIndex = 31
        Me.txtJyuChuBangouTo.Value = ""
        '
        'LabelEx16
        '
        Me.LabelEx16.AutoSize = True
        Me.LabelEx16.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx16.Group = CType(0, Short)
        Me.LabelEx16.GuideText = Nothing
        Me.LabelEx16.Location = New System.Drawing.Point(280, 352)
        Me.LabelEx16.Name = "LabelEx16"
        Me.LabelEx16.Size = New System.Drawing.Size(22, 15)
        Me.LabelEx16.TabIndex = 30
        Me.LabelEx16.Text = "～"
        Me.LabelEx16.Value = "～"
        '
        'txtJyuChuBangouFrom
        '
        Me.txtJyuChuBangouFrom.AllowSpace = False
        Me.txtJyuChuBangouFrom.BackColor = System.Drawing.Color.White
        Me.txtJyuChuBangouFrom.BgColor = System.Drawing.Color.White
        Me.txtJyuChuBangouFrom.CanCustomilze = True
        Me.txtJyuChuBangouFrom.FocusColor = System.Drawing.Color.LightBlue
        Me.txtJyuChuBangouFrom.Format = Nothing
        Me.txtJyuChuBangouFrom.Group = CType(0, Short)
        Me.txtJyuChuBangouFrom.GuideText = Nothing
        Me.txtJyuChuBangouFrom.HighLightText = True
        Me.txtJyuChuBangouFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuChuBangouFrom.IsRequired = False
        Me.txtJyuChuBangouFrom.LinkLabelControl = Nothing
        Me.txtJyuChuBangouFrom.Location = New System.Drawing.Point(147, 348)
        Me.txtJyuChuBangouFrom.MaxLength = 10
        Me.txtJyuChuBangouFrom.Name = "txtJyuChuBangouFrom"
        Me.txtJyuChuBangouFrom.Size = New System.Drawing.Size(128, 19)
        Me.txtJyuChuBangouFrom.TabIndex = 29
        Me.txtJyuChuBangouFrom.Value = ""
        '
        'txtOyakusamaSenYouBangoTo
        '
        Me.txtOyakusamaSenYouBangoTo.AllowSpace = False
        Me.txtOyakusamaSenYouBangoTo.BackColor = System.Drawing.Color.White
        Me.txtOyakusamaSenYouBangoTo.BgColor = System.Drawing.Color.White
        Me.txtOyakusamaSenYouBangoTo.CanCustomilze = True
        Me.txtOyakusamaSenYouBangoTo.FocusColor = System.Drawing.Color.LightBlue
        Me.txtOyakusamaSenYouBangoTo.Format = Nothing
        Me.txtOyakusamaSenYouBangoTo.Group = CType(0, Short)
        Me.txtOyakusamaSenYouBangoTo.GuideText = Nothing
        Me.txtOyakusamaSenYouBangoTo.HighLightText = True
        Me.txtOyakusamaSenYouBangoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOyakusamaSenYouBangoTo.IsRequired = False
        Me.txtOyakusamaSenYouBangoTo.LinkLabelControl = Nothing
        Me.txtOyakusamaSenYouBangoTo.Location = New System.Drawing.Point(308, 293)
        Me.txtOyakusamaSenYouBangoTo.MaxLength = 15
        Me.txtOyakusamaSenYouBangoTo.Name = "txtOyakusamaSenYouBangoTo"
        Me.txtOyakusamaSenYouBangoTo.Size = New System.Drawing.Size(128, 19)
        Me.txtOyakusamaSenYouBangoTo.TabIndex = 28
        Me.txtOyakusamaSenYouBangoTo.Value = ""
        '
        'LabelEx15
        '
        Me.LabelEx15.AutoSize = True
        Me.LabelEx15.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx15.Group = CType(0, Short)
        Me.LabelEx15.GuideText = Nothing
        Me.LabelEx15.Location = New System.Drawing.Point(280, 297)
        Me.LabelEx15.Name = "LabelEx15"
        Me.LabelEx15.Size = New System.Drawing.Size(22, 15)
        Me.LabelEx15.TabIndex = 27
        Me.LabelEx15.Text = "～"
        Me.LabelEx15.Value = "～"
        '
        'txtOyakusamaSenYouBangoFrom
        '
        Me.txtOyakusamaSenYouBangoFrom.AllowSpace = False
        Me.txtOyakusamaSenYouBangoFrom.BackColor = System.Drawing.Color.White
        Me.txtOyakusamaSenYouBangoFrom.BgColor = System.Drawing.Color.White
        Me.txtOyakusamaSenYouBangoFrom.CanCustomilze = True
        Me.txtOyakusamaSenYouBangoFrom.FocusColor = System.Drawing.Color.LightBlue
        Me.txtOyakusamaSenYouBangoFrom.Format = Nothing
        Me.txtOyakusamaSenYouBangoFrom.Group = CType(0, Short)
        Me.txtOyakusamaSenYouBangoFrom.GuideText = Nothing
        Me.txtOyakusamaSenYouBangoFrom.HighLightText = True
        Me.txtOyakusamaSenYouBangoFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOyakusamaSenYouBangoFrom.IsRequired = False
        Me.txtOyakusamaSenYouBangoFrom.LinkLabelControl = Nothing
        Me.txtOyakusamaSenYouBangoFrom.Location = New System.Drawing.Point(147, 293)
        Me.txtOyakusamaSenYouBangoFrom.MaxLength = 15
        Me.txtOyakusamaSenYouBangoFrom.Name = "txtOyakusamaSenYouBangoFrom"
        Me.txtOyakusamaSenYouBangoFrom.Size = New System.Drawing.Size(128, 19)
        Me.txtOyakusamaSenYouBangoFrom.TabIndex = 26
        Me.txtOyakusamaSenYouBangoFrom.Value = ""
        '
        'drpShoriBiTo
        '
        Me.drpShoriBiTo.BackColor = System.Drawing.Color.White
        Me.drpShoriBiTo.BgColor = System.Drawing.Color.White
        Me.drpShoriBiTo.CanCustomilze = True
        Me.drpShoriBiTo.FocusColor = System.Drawing.Color.LightBlue
        Me.drpShoriBiTo.FormattingEnabled = True
        Me.drpShoriBiTo.Group = CType(0, Short)
        Me.drpShoriBiTo.GuideText = Nothing
        Me.drpShoriBiTo.IsRequired = False
        Me.drpShoriBiTo.KBN_NAME = Nothing
        Me.drpShoriBiTo.Location = New System.Drawing.Point(373, 293)
        Me.drpShoriBiTo.Name = "drpShoriBiTo"
        Me.drpShoriBiTo.Size = New System.Drawing.Size(194, 20)
        Me.drpShoriBiTo.TabIndex = 25
        Me.drpShoriBiTo.Value = ""
        Me.drpShoriBiTo.Visible = False
        '
        'LabelEx14
        '
        Me.LabelEx14.AutoSize = True
        Me.LabelEx14.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx14.Group = CType(0, Short)
        Me.LabelEx14.GuideText = Nothing
        Me.LabelEx14.Location = New System.Drawing.Point(347, 295)
        Me.LabelEx14.Name = "LabelEx14"
        Me.LabelEx14.Size = New System.Drawing.Size(22, 15)
        Me.LabelEx14.TabIndex = 24
        Me.LabelEx14.Text = "～"
        Me.LabelEx14.Value = "～"
        Me.LabelEx14.Visible = False
        '
        'drpShoriBiFrom
        '
        Me.drpShoriBiFrom.BackColor = System.Drawing.Color.White
        Me.drpShoriBiFrom.BgColor = System.Drawing.Color.White
        Me.drpShoriBiFrom.CanCustomilze = True
        Me.drpShoriBiFrom.FocusColor = System.Drawing.Color.LightBlue
        Me.drpShoriBiFrom.FormattingEnabled = True
        Me.drpShoriBiFrom.Group = CType(0, Short)
        Me.drpShoriBiFrom.GuideText = Nothing
        Me.drpShoriBiFrom.IsRequired = False
        Me.drpShoriBiFrom.KBN_NAME = Nothing
        Me.drpShoriBiFrom.Location = New System.Drawing.Point(147, 293)
        Me.drpShoriBiFrom.Name = "drpShoriBiFrom"
        Me.drpShoriBiFrom.Size = New System.Drawing.Size(194, 20)
        Me.drpShoriBiFrom.TabIndex = 23
        Me.drpShoriBiFrom.Value = ""
        Me.drpShoriBiFrom.Visible = False
        '
        'LabelEx13
        '
        Me.LabelEx13.AutoSize = True
        Me.LabelEx13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx13.Group = CType(0, Short)
        Me.LabelEx13.GuideText = Nothing
        Me.LabelEx13.Location = New System.Drawing.Point(280, 247)
        Me.LabelEx13.Name = "LabelEx13"
        Me.LabelEx13.Size = New System.Drawing.Size(22, 15)
        Me.LabelEx13.TabIndex = 21
        Me.LabelEx13.Text = "～"
        Me.LabelEx13.Value = "～"
        '
        'LabelEx12
        '
        Me.LabelEx12.AutoSize = True
        Me.LabelEx12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx12.Group = CType(0, Short)
        Me.LabelEx12.GuideText = Nothing
        Me.LabelEx12.Location = New System.Drawing.Point(280, 192)
        Me.LabelEx12.Name = "LabelEx12"
        Me.LabelEx12.Size = New System.Drawing.Size(22, 15)
        Me.LabelEx12.TabIndex = 18
        Me.LabelEx12.Text = "～"
        Me.LabelEx12.Value = "～"
        '
        'LabelEx11
        '
        Me.LabelEx11.AutoSize = True
        Me.LabelEx11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx11.Group = CType(0, Short)
        Me.LabelEx11.GuideText = Nothing
        Me.LabelEx11.Location = New System.Drawing.Point(280, 137)
        Me.LabelEx11.Name = "LabelEx11"
        Me.LabelEx11.Size = New System.Drawing.Size(22, 15)
        Me.LabelEx11.TabIndex = 15
        Me.LabelEx11.Text = "～"
        Me.LabelEx11.Value = "～"
        '
        'LabelEx10
        '
        Me.LabelEx10.AutoSize = True
        Me.LabelEx10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx10.Group = CType(0, Short)
        Me.LabelEx10.GuideText = Nothing
        Me.LabelEx10.Location = New System.Drawing.Point(280, 82)
        Me.LabelEx10.Name = "LabelEx10"
        Me.LabelEx10.Size = New System.Drawing.Size(22, 15)
        Me.LabelEx10.TabIndex = 12
        Me.LabelEx10.Text = "～"
        Me.LabelEx10.Value = "～"
        '
        'LabelEx9
        '
        Me.LabelEx9.AutoSize = True
        Me.LabelEx9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx9.Group = CType(0, Short)
        Me.LabelEx9.GuideText = Nothing
        Me.LabelEx9.Location = New System.Drawing.Point(20, 407)
        Me.LabelEx9.Name = "LabelEx9"
        Me.LabelEx9.Size = New System.Drawing.Size(117, 15)
        Me.LabelEx9.TabIndex = 10
        Me.LabelEx9.Text = "お問い合わせ番号"
        Me.LabelEx9.Value = "お問い合わせ番号"
        '
        'LabelEx8
        '
        Me.LabelEx8.AutoSize = True
        Me.LabelEx8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx8.Group = CType(0, Short)
        Me.LabelEx8.GuideText = Nothing
        Me.LabelEx8.Location = New System.Drawing.Point(20, 352)
        Me.LabelEx8.Name = "LabelEx8"
        Me.LabelEx8.Size = New System.Drawing.Size(67, 15)
        Me.LabelEx8.TabIndex = 9
        Me.LabelEx8.Text = "受注番号"
        Me.LabelEx8.Value = "受注番号"
        '
        'LabelEx7
        '
        Me.LabelEx7.AutoSize = True
        Me.LabelEx7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx7.Group = CType(0, Short)
        Me.LabelEx7.GuideText = Nothing
        Me.LabelEx7.Location = New System.Drawing.Point(20, 297)
        Me.LabelEx7.Name = "LabelEx7"
        Me.LabelEx7.Size = New System.Drawing.Size(124, 15)
        Me.LabelEx7.TabIndex = 8
        Me.LabelEx7.Text = "お客様側管理番号"
        Me.LabelEx7.Value = "お客様側管理番号"
        '
        'LabelEx6
        '
        Me.LabelEx6.AutoSize = True
        Me.LabelEx6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx6.Group = CType(0, Short)
        Me.LabelEx6.GuideText = Nothing
        Me.LabelEx6.Location = New System.Drawing.Point(20, 298)
        Me.LabelEx6.Name = "LabelEx6"
        Me.LabelEx6.Size = New System.Drawing.Size(52, 15)
        Me.LabelEx6.TabIndex = 7
        Me.LabelEx6.Text = "処理日"
        Me.LabelEx6.Value = "処理日"
        Me.LabelEx6.Visible = False
        '
        'LabelEx5
        '
        Me.LabelEx5.AutoSize = True
        Me.LabelEx5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx5.Group = CType(0, Short)
        Me.LabelEx5.GuideText = Nothing
        Me.LabelEx5.Location = New System.Drawing.Point(20, 243)
        Me.LabelEx5.Name = "LabelEx5"
        Me.LabelEx5.Size = New System.Drawing.Size(82, 15)
        Me.LabelEx5.TabIndex = 6
        Me.LabelEx5.Text = "到着期限日"
        Me.LabelEx5.Value = "到着期限日"
        '
        'LabelEx4
        '
        Me.LabelEx4.AutoSize = True
        Me.LabelEx4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx4.Group = CType(0, Short)
        Me.LabelEx4.GuideText = Nothing
        Me.LabelEx4.Location = New System.Drawing.Point(20, 188)
        Me.LabelEx4.Name = "LabelEx4"
        Me.LabelEx4.Size = New System.Drawing.Size(82, 15)
        Me.LabelEx4.TabIndex = 5
        Me.LabelEx4.Text = "出荷期限日"
        Me.LabelEx4.Value = "出荷期限日"
        '
        'LabelEx3
        '
        Me.LabelEx3.AutoSize = True
        Me.LabelEx3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx3.Group = CType(0, Short)
        Me.LabelEx3.GuideText = Nothing
        Me.LabelEx3.Location = New System.Drawing.Point(20, 133)
        Me.LabelEx3.Name = "LabelEx3"
        Me.LabelEx3.Size = New System.Drawing.Size(82, 15)
        Me.LabelEx3.TabIndex = 4
        Me.LabelEx3.Text = "発送予定日"
        Me.LabelEx3.Value = "発送予定日"
        '
        'LabelEx2
        '
        Me.LabelEx2.AutoSize = True
        Me.LabelEx2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx2.Group = CType(0, Short)
        Me.LabelEx2.GuideText = Nothing
        Me.LabelEx2.Location = New System.Drawing.Point(20, 78)
        Me.LabelEx2.Name = "LabelEx2"
        Me.LabelEx2.Size = New System.Drawing.Size(52, 15)
        Me.LabelEx2.TabIndex = 3
        Me.LabelEx2.Text = "登録日"
        Me.LabelEx2.Value = "登録日"
        '
        'btnShuyakuJyoken
        '
        Me.btnShuyakuJyoken.Assembly = ""
        Me.btnShuyakuJyoken.CanCustomilze = True
        Me.btnShuyakuJyoken.Group = CType(0, Short)
        Me.btnShuyakuJyoken.GuideText = Nothing
        Me.btnShuyakuJyoken.Location = New System.Drawing.Point(886, 12)
        Me.btnShuyakuJyoken.Method = ""
        Me.btnShuyakuJyoken.Name = "btnShuyakuJyoken"
        Me.btnShuyakuJyoken.Parameter = ""
        Me.btnShuyakuJyoken.Size = New System.Drawing.Size(85, 32)
        Me.btnShuyakuJyoken.TabIndex = 2
        Me.btnShuyakuJyoken.Text = "集約条件"
        Me.btnShuyakuJyoken.UseVisualStyleBackColor = True
        Me.btnShuyakuJyoken.Value = Nothing
        '
        'drpOkurijyoShubetu
        '
        Me.drpOkurijyoShubetu.BackColor = System.Drawing.Color.White
        Me.drpOkurijyoShubetu.BgColor = System.Drawing.Color.White
        Me.drpOkurijyoShubetu.CanCustomilze = True
        Me.drpOkurijyoShubetu.FocusColor = System.Drawing.Color.LightBlue
        Me.drpOkurijyoShubetu.FormattingEnabled = True
        Me.drpOkurijyoShubetu.Group = CType(0, Short)
        Me.drpOkurijyoShubetu.GuideText = Nothing
        Me.drpOkurijyoShubetu.IsRequired = False
        Me.drpOkurijyoShubetu.KBN_NAME = Nothing
        Me.drpOkurijyoShubetu.Location = New System.Drawing.Point(147, 24)
        Me.drpOkurijyoShubetu.Name = "drpOkurijyoShubetu"
        Me.drpOkurijyoShubetu.Size = New System.Drawing.Size(429, 20)
        Me.drpOkurijyoShubetu.TabIndex = 1
        Me.drpOkurijyoShubetu.Value = ""
        '
        'LabelEx1
        '
        Me.LabelEx1.AutoSize = True
        Me.LabelEx1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx1.Group = CType(0, Short)
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.Location = New System.Drawing.Point(20, 29)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(76, 15)
        Me.LabelEx1.TabIndex = 0
        Me.LabelEx1.Text = "送り状種別"
        Me.LabelEx1.Value = "送り状種別"
        '
        'edTorokuBiFrom
        '
        Me.edTorokuBiFrom.BackColor = System.Drawing.Color.White
        Me.edTorokuBiFrom.BgColor = System.Drawing.Color.White
        Me.edTorokuBiFrom.CanCustomilze = True
        Me.edTorokuBiFrom.DateFormat = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.NH_DateTimeFormat.yyyyMMdd
        Me.edTorokuBiFrom.FocusColor = System.Drawing.Color.LightBlue
        Me.edTorokuBiFrom.Format = Nothing
        Me.edTorokuBiFrom.Group = CType(0, Short)
        Me.edTorokuBiFrom.GuideText = Nothing
        Me.edTorokuBiFrom.HighLightText = True
        Me.edTorokuBiFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.edTorokuBiFrom.IsRequired = False
        Me.edTorokuBiFrom.LinkLabelControl = Nothing
        Me.edTorokuBiFrom.Location = New System.Drawing.Point(146, 78)
        Me.edTorokuBiFrom.MaxLength = 8
        Me.edTorokuBiFrom.Name = "edTorokuBiFrom"
        Me.edTorokuBiFrom.Size = New System.Drawing.Size(128, 19)
        Me.edTorokuBiFrom.TabIndex = 43
        Me.edTorokuBiFrom.Value = ""
        '
        'edTorokuBiTo
        '
        Me.edTorokuBiTo.BackColor = System.Drawing.Color.White
        Me.edTorokuBiTo.BgColor = System.Drawing.Color.White
        Me.edTorokuBiTo.CanCustomilze = True
        Me.edTorokuBiTo.DateFormat = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.NH_DateTimeFormat.yyyyMMdd
        Me.edTorokuBiTo.FocusColor = System.Drawing.Color.LightBlue
        Me.edTorokuBiTo.Format = Nothing
        Me.edTorokuBiTo.Group = CType(0, Short)
        Me.edTorokuBiTo.GuideText = Nothing
        Me.edTorokuBiTo.HighLightText = True
        Me.edTorokuBiTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.edTorokuBiTo.IsRequired = False
        Me.edTorokuBiTo.LinkLabelControl = Nothing
        Me.edTorokuBiTo.Location = New System.Drawing.Point(308, 78)
        Me.edTorokuBiTo.MaxLength = 8
        Me.edTorokuBiTo.Name = "edTorokuBiTo"
        Me.edTorokuBiTo.Size = New System.Drawing.Size(128, 19)
        Me.edTorokuBiTo.TabIndex = 44
        Me.edTorokuBiTo.Value = ""
        '
        'edHasoYoteiBiFrom
        '
        Me.edHasoYoteiBiFrom.BackColor = System.Drawing.Color.White
        Me.edHasoYoteiBiFrom.BgColor = System.Drawing.Color.White
        Me.edHasoYoteiBiFrom.CanCustomilze = True
        Me.edHasoYoteiBiFrom.DateFormat = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.NH_DateTimeFormat.yyyyMMdd
        Me.edHasoYoteiBiFrom.FocusColor = System.Drawing.Color.LightBlue
        Me.edHasoYoteiBiFrom.Format = Nothing
        Me.edHasoYoteiBiFrom.Group = CType(0, Short)
        Me.edHasoYoteiBiFrom.GuideText = Nothing
        Me.edHasoYoteiBiFrom.HighLightText = True
        Me.edHasoYoteiBiFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.edHasoYoteiBiFrom.IsRequired = False
        Me.edHasoYoteiBiFrom.LinkLabelControl = Nothing
        Me.edHasoYoteiBiFrom.Location = New System.Drawing.Point(146, 133)
        Me.edHasoYoteiBiFrom.MaxLength = 8
        Me.edHasoYoteiBiFrom.Name = "edHasoYoteiBiFrom"
        Me.edHasoYoteiBiFrom.Size = New System.Drawing.Size(128, 19)
        Me.edHasoYoteiBiFrom.TabIndex = 45
        Me.edHasoYoteiBiFrom.Value = ""
        '
        'edHasoYoteiBiTo
        '
        Me.edHasoYoteiBiTo.BackColor = System.Drawing.Color.White
        Me.edHasoYoteiBiTo.BgColor = System.Drawing.Color.White
        Me.edHasoYoteiBiTo.CanCustomilze = True
        Me.edHasoYoteiBiTo.DateFormat = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.NH_DateTimeFormat.yyyyMMdd
        Me.edHasoYoteiBiTo.FocusColor = System.Drawing.Color.LightBlue
        Me.edHasoYoteiBiTo.Format = Nothing
        Me.edHasoYoteiBiTo.Group = CType(0, Short)
        Me.edHasoYoteiBiTo.GuideText = Nothing
        Me.edHasoYoteiBiTo.HighLightText = True
        Me.edHasoYoteiBiTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.edHasoYoteiBiTo.IsRequired = False
        Me.edHasoYoteiBiTo.LinkLabelControl = Nothing
        Me.edHasoYoteiBiTo.Location = New System.Drawing.Point(308, 133)
        Me.edHasoYoteiBiTo.MaxLength = 8
        Me.edHasoYoteiBiTo.Name = "edHasoYoteiBiTo"
        Me.edHasoYoteiBiTo.Size = New System.Drawing.Size(128, 19)
        Me.edHasoYoteiBiTo.TabIndex = 46
        Me.edHasoYoteiBiTo.Value = ""
        '
        'edShukaKigenBiFrom
        '
        Me.edShukaKigenBiFrom.BackColor = System.Drawing.Color.White
        Me.edShukaKigenBiFrom.BgColor = System.Drawing.Color.White
        Me.edShukaKigenBiFrom.CanCustomilze = True
        Me.edShukaKigenBiFrom.DateFormat = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.NH_DateTimeFormat.yyyyMMdd
        Me.edShukaKigenBiFrom.FocusColor = System.Drawing.Color.LightBlue
        Me.edShukaKigenBiFrom.Format = Nothing
        Me.edShukaKigenBiFrom.Group = CType(0, Short)
        Me.edShukaKigenBiFrom.GuideText = Nothing
        Me.edShukaKigenBiFrom.HighLightText = True
        Me.edShukaKigenBiFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.edShukaKigenBiFrom.IsRequired = False
        Me.edShukaKigenBiFrom.LinkLabelControl = Nothing
        Me.edShukaKigenBiFrom.Location = New System.Drawing.Point(147, 188)
        Me.edShukaKigenBiFrom.MaxLength = 8
        Me.edShukaKigenBiFrom.Name = "edShukaKigenBiFrom"
        Me.edShukaKigenBiFrom.Size = New System.Drawing.Size(128, 19)
        Me.edShukaKigenBiFrom.TabIndex = 47
        Me.edShukaKigenBiFrom.Value = ""
        '
        'edShukaKigenBiTo
        '
        Me.edShukaKigenBiTo.BackColor = System.Drawing.Color.White
        Me.edShukaKigenBiTo.BgColor = System.Drawing.Color.White
        Me.edShukaKigenBiTo.CanCustomilze = True
        Me.edShukaKigenBiTo.DateFormat = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.NH_DateTimeFormat.yyyyMMdd
        Me.edShukaKigenBiTo.FocusColor = System.Drawing.Color.LightBlue
        Me.edShukaKigenBiTo.Format = Nothing
        Me.edShukaKigenBiTo.Group = CType(0, Short)
        Me.edShukaKigenBiTo.GuideText = Nothing
        Me.edShukaKigenBiTo.HighLightText = True
        Me.edShukaKigenBiTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.edShukaKigenBiTo.IsRequired = False
        Me.edShukaKigenBiTo.LinkLabelControl = Nothing
        Me.edShukaKigenBiTo.Location = New System.Drawing.Point(308, 188)
        Me.edShukaKigenBiTo.MaxLength = 8
        Me.edShukaKigenBiTo.Name = "edShukaKigenBiTo"
        Me.edShukaKigenBiTo.Size = New System.Drawing.Size(128, 19)
        Me.edShukaKigenBiTo.TabIndex = 48
        Me.edShukaKigenBiTo.Value = ""
        '
        'edTouchakuKigenBiFrom
        '
        Me.edTouchakuKigenBiFrom.BackColor = System.Drawing.Color.White
        Me.edTouchakuKigenBiFrom.BgColor = System.Drawing.Color.White
        Me.edTouchakuKigenBiFrom.CanCustomilze = True
        Me.edTouchakuKigenBiFrom.DateFormat = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.NH_DateTimeFormat.yyyyMMdd
        Me.edTouchakuKigenBiFrom.FocusColor = System.Drawing.Color.LightBlue
        Me.edTouchakuKigenBiFrom.Format = Nothing
        Me.edTouchakuKigenBiFrom.Group = CType(0, Short)
        Me.edTouchakuKigenBiFrom.GuideText = Nothing
        Me.edTouchakuKigenBiFrom.HighLightText = True
        Me.edTouchakuKigenBiFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.edTouchakuKigenBiFrom.IsRequired = False
        Me.edTouchakuKigenBiFrom.LinkLabelControl = Nothing
        Me.edTouchakuKigenBiFrom.Location = New System.Drawing.Point(146, 243)
        Me.edTouchakuKigenBiFrom.MaxLength = 8
        Me.edTouchakuKigenBiFrom.Name = "edTouchakuKigenBiFrom"
        Me.edTouchakuKigenBiFrom.Size = New System.Drawing.Size(128, 19)
        Me.edTouchakuKigenBiFrom.TabIndex = 49
        Me.edTouchakuKigenBiFrom.Value = ""
        '
        'edTouchakuKigenBiTo
        '
        Me.edTouchakuKigenBiTo.BackColor = System.Drawing.Color.White
        Me.edTouchakuKigenBiTo.BgColor = System.Drawing.Color.White
        Me.edTouchakuKigenBiTo.CanCustomilze = True
        Me.edTouchakuKigenBiTo.DateFormat = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.NH_DateTimeFormat.yyyyMMdd
        Me.edTouchakuKigenBiTo.FocusColor = System.Drawing.Color.LightBlue
        Me.edTouchakuKigenBiTo.Format = Nothing
        Me.edTouchakuKigenBiTo.Group = CType(0, Short)
        Me.edTouchakuKigenBiTo.GuideText = Nothing
        Me.edTouchakuKigenBiTo.HighLightText = True
        Me.edTouchakuKigenBiTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.edTouchakuKigenBiTo.IsRequired = False
        Me.edTouchakuKigenBiTo.LinkLabelControl = Nothing
        Me.edTouchakuKigenBiTo.Location = New System.Drawing.Point(308, 243)
        Me.edTouchakuKigenBiTo.MaxLength = 8
        Me.edTouchakuKigenBiTo.Name = "edTouchakuKigenBiTo"
        Me.edTouchakuKigenBiTo.Size = New System.Drawing.Size(128, 19)
        Me.edTouchakuKigenBiTo.TabIndex = 50
        Me.edTouchakuKigenBiTo.Value = ""
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LabelEx7)
        Me.Panel1.Controls.Add(Me.btnShuyakuJyoken)
        Me.Panel1.Controls.Add(Me.edTouchakuKigenBiTo)
        Me.Panel1.Controls.Add(Me.LabelEx2)
        Me.Panel1.Controls.Add(Me.edTouchakuKigenBiFrom)
        Me.Panel1.Controls.Add(Me.LabelEx1)
        Me.Panel1.Controls.Add(Me.edShukaKigenBiTo)
        Me.Panel1.Controls.Add(Me.drpOkurijyoShubetu)
        Me.Panel1.Controls.Add(Me.edShukaKigenBiFrom)
        Me.Panel1.Controls.Add(Me.LabelEx3)
        Me.Panel1.Controls.Add(Me.edHasoYoteiBiTo)
        Me.Panel1.Controls.Add(Me.LabelEx4)
        Me.Panel1.Controls.Add(Me.edHasoYoteiBiFrom)
        Me.Panel1.Controls.Add(Me.LabelEx5)
        Me.Panel1.Controls.Add(Me.edTorokuBiTo)
        Me.Panel1.Controls.Add(Me.LabelEx6)
        Me.Panel1.Controls.Add(Me.edTorokuBiFrom)
        Me.Panel1.Controls.Add(Me.txtOmoiawaseiBangoTo)
        Me.Panel1.Controls.Add(Me.LabelEx8)
        Me.Panel1.Controls.Add(Me.LabelEx17)
        Me.Panel1.Controls.Add(Me.LabelEx9)
        Me.Panel1.Controls.Add(Me.txtOmoiawaseiBangoFrom)
        Me.Panel1.Controls.Add(Me.LabelEx10)
        Me.Panel1.Controls.Add(Me.txtJyuChuBangouTo)
        Me.Panel1.Controls.Add(Me.LabelEx11)
        Me.Panel1.Controls.Add(Me.LabelEx16)
        Me.Panel1.Controls.Add(Me.LabelEx12)
        Me.Panel1.Controls.Add(Me.txtJyuChuBangouFrom)
        Me.Panel1.Controls.Add(Me.LabelEx13)
        Me.Panel1.Controls.Add(Me.txtOyakusamaSenYouBangoTo)
        Me.Panel1.Controls.Add(Me.drpShoriBiFrom)
        Me.Panel1.Controls.Add(Me.LabelEx15)
        Me.Panel1.Controls.Add(Me.LabelEx14)
        Me.Panel1.Controls.Add(Me.txtOyakusamaSenYouBangoFrom)
        Me.Panel1.Controls.Add(Me.drpShoriBiTo)
        Me.Panel1.Location = New System.Drawing.Point(12, 105)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(994, 503)
        Me.Panel1.TabIndex = 22
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.btnKaijyo)
        Me.Panel2.Controls.Add(Me.btnExit)
        Me.Panel2.Controls.Add(Me.btnShuyaku)
        Me.Panel2.Location = New System.Drawing.Point(12, 614)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(994, 65)
        Me.Panel2.TabIndex = 23
        '
        'ConsolidationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(1014, 687)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.UserID)
        Me.Controls.Add(Me.GroupName)
        Me.Controls.Add(Me.Member)
        Me.Controls.Add(Me.lblUserNM)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.lblMemberID)
        Me.Controls.Add(lblPGNM)
        Me.Name = "ConsolidationForm"
        Me.Text = "集約設定"
        CType(Me.btnKaijyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnShuyaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnExit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOmoiawaseiBangoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOmoiawaseiBangoFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuChuBangouTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuChuBangouFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOyakusamaSenYouBangoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOyakusamaSenYouBangoFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnShuyakuJyoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edTorokuBiFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edTorokuBiTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edHasoYoteiBiFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edHasoYoteiBiTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edShukaKigenBiFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edShukaKigenBiTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edTouchakuKigenBiFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edTouchakuKigenBiTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSearch As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnShuyaku As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnExit As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents UserID As System.Windows.Forms.Label
    Friend WithEvents GroupName As System.Windows.Forms.Label
    Friend WithEvents Member As System.Windows.Forms.Label
    Friend WithEvents lblUserNM As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
    Friend WithEvents txtOmoiawaseiBangoTo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx17 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtOmoiawaseiBangoFrom As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtJyuChuBangouTo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx16 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtJyuChuBangouFrom As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtOyakusamaSenYouBangoTo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx15 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtOyakusamaSenYouBangoFrom As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents drpShoriBiTo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents LabelEx14 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents drpShoriBiFrom As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents LabelEx13 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx12 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx11 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx10 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx9 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx8 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx7 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx6 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx5 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx4 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx3 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents btnShuyakuJyoken As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents drpOkurijyoShubetu As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents LabelEx1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents btnKaijyo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents edTorokuBiFrom As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate
    Friend WithEvents edTouchakuKigenBiTo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate
    Friend WithEvents edTouchakuKigenBiFrom As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate
    Friend WithEvents edShukaKigenBiTo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate
    Friend WithEvents edShukaKigenBiFrom As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate
    Friend WithEvents edHasoYoteiBiTo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate
    Friend WithEvents edHasoYoteiBiFrom As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate
    Friend WithEvents edTorokuBiTo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditDate
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
