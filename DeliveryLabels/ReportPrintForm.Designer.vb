Partial Class ReportPrintForm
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
        Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.grpPickingList = New System.Windows.Forms.GroupBox
        Me.LabelEx4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.chkHAITEN_CD = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkSHIWAKE_NO = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkOKYAKUSAMA_KANRI_NO = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkTSUISEKI_NO = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkGOIRAI_KOKYAKU_NM = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkHASSOU_YMD = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkTOROKU_YMD = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkKOSHIN_YMD = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkHOREI_SBT = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.chkPRINT_NO = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.btnCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.btnPrint = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.btnPreview = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.UserID = New System.Windows.Forms.Label
        Me.lblUserNM = New System.Windows.Forms.Label
        Me.Member = New System.Windows.Forms.Label
        Me.lblMemberID = New System.Windows.Forms.Label
        Me.GroupName = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.cmbReportNM = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.LabelEx2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.grpCommon = New System.Windows.Forms.GroupBox
        Me.pnlOrder6 = New System.Windows.Forms.Panel
        Me.rdoOrder6Desc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdoOrder6Asc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.LabelEx12 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbColumn6 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.pnlOrder5 = New System.Windows.Forms.Panel
        Me.rdoOrder5Desc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdoOrder5Asc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.LabelEx11 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbColumn5 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.pnlOrder4 = New System.Windows.Forms.Panel
        Me.rdoOrder4Desc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdoOrder4Asc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.LabelEx10 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbColumn4 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.pnlOrder3 = New System.Windows.Forms.Panel
        Me.rdoOrder3Desc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdoOrder3Asc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.LabelEx9 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbColumn3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.pnlOrder2 = New System.Windows.Forms.Panel
        Me.rdoOrder2Desc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdoOrder2Asc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.LabelEx8 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbColumn2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.pnlOrder1 = New System.Windows.Forms.Panel
        Me.rdoOrder1Desc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdoOrder1Asc = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.LabelEx3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbColumn1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.LabelEx7 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.LabelEx6 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.PrinterSelectPanel = New System.Windows.Forms.Panel
        Me.chkChangePrintEnabled = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
        Me.LabelEx5 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbTrayName = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.cmbPrinterName = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.LabelEx13 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.LabelEx14 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPickingList.SuspendLayout()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCommon.SuspendLayout()
        Me.pnlOrder6.SuspendLayout()
        CType(Me.LabelEx12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOrder5.SuspendLayout()
        CType(Me.LabelEx11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOrder4.SuspendLayout()
        CType(Me.LabelEx10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOrder3.SuspendLayout()
        CType(Me.LabelEx9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOrder2.SuspendLayout()
        CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOrder1.SuspendLayout()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PrinterSelectPanel.SuspendLayout()
        CType(Me.LabelEx5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelEx1
        '
        Me.LabelEx1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold)
        Me.LabelEx1.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.Location = New System.Drawing.Point(9, 12)
        Me.LabelEx1.Margin = New System.Windows.Forms.Padding(3)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(230, 23)
        Me.LabelEx1.TabIndex = 0
        Me.LabelEx1.Text = "帳票印刷"
        Me.LabelEx1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx1.Value = "帳票印刷"
        '
        'grpPickingList
        '
        Me.grpPickingList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPickingList.Controls.Add(Me.LabelEx4)
        Me.grpPickingList.Controls.Add(Me.chkHAITEN_CD)
        Me.grpPickingList.Controls.Add(Me.chkSHIWAKE_NO)
        Me.grpPickingList.Controls.Add(Me.chkOKYAKUSAMA_KANRI_NO)
        Me.grpPickingList.Controls.Add(Me.chkTSUISEKI_NO)
        Me.grpPickingList.Controls.Add(Me.chkGOIRAI_KOKYAKU_NM)
        Me.grpPickingList.Controls.Add(Me.chkHASSOU_YMD)
        Me.grpPickingList.Controls.Add(Me.chkTOROKU_YMD)
        Me.grpPickingList.Controls.Add(Me.chkKOSHIN_YMD)
        Me.grpPickingList.Controls.Add(Me.chkHOREI_SBT)
        Me.grpPickingList.Controls.Add(Me.chkPRINT_NO)
        Me.grpPickingList.Location = New System.Drawing.Point(13, 365)
        Me.grpPickingList.Name = "grpPickingList"
        Me.grpPickingList.Size = New System.Drawing.Size(835, 64)
        Me.grpPickingList.TabIndex = 20
        Me.grpPickingList.TabStop = False
        '
        'LabelEx4
        '
        Me.LabelEx4.AutoSize = True
        Me.LabelEx4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx4.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx4.GuideText = Nothing
        Me.LabelEx4.Location = New System.Drawing.Point(6, 17)
        Me.LabelEx4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx4.Name = "LabelEx4"
        Me.LabelEx4.Size = New System.Drawing.Size(154, 12)
        Me.LabelEx4.TabIndex = 1
        Me.LabelEx4.Text = "印刷項目（ピッキングリストのみ）"
        Me.LabelEx4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx4.Value = "印刷項目（ピッキングリストのみ）"
        '
        'chkHAITEN_CD
        '
        Me.chkHAITEN_CD.AutoSize = True
        Me.chkHAITEN_CD.CanCustomilze = True
        Me.chkHAITEN_CD.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkHAITEN_CD.GuideText = Nothing
        Me.chkHAITEN_CD.Location = New System.Drawing.Point(751, 39)
        Me.chkHAITEN_CD.Name = "chkHAITEN_CD"
        Me.chkHAITEN_CD.Size = New System.Drawing.Size(60, 16)
        Me.chkHAITEN_CD.TabIndex = 29
        Me.chkHAITEN_CD.Tag = "haiten_cd"
        Me.chkHAITEN_CD.Text = "配達店"
        Me.chkHAITEN_CD.UseVisualStyleBackColor = True
        Me.chkHAITEN_CD.Value = False
        '
        'chkSHIWAKE_NO
        '
        Me.chkSHIWAKE_NO.AutoSize = True
        Me.chkSHIWAKE_NO.CanCustomilze = True
        Me.chkSHIWAKE_NO.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkSHIWAKE_NO.GuideText = Nothing
        Me.chkSHIWAKE_NO.Location = New System.Drawing.Point(673, 39)
        Me.chkSHIWAKE_NO.Name = "chkSHIWAKE_NO"
        Me.chkSHIWAKE_NO.Size = New System.Drawing.Size(72, 16)
        Me.chkSHIWAKE_NO.TabIndex = 28
        Me.chkSHIWAKE_NO.Tag = "shiwake_no"
        Me.chkSHIWAKE_NO.Text = "仕分番号"
        Me.chkSHIWAKE_NO.UseVisualStyleBackColor = True
        Me.chkSHIWAKE_NO.Value = False
        '
        'chkOKYAKUSAMA_KANRI_NO
        '
        Me.chkOKYAKUSAMA_KANRI_NO.AutoSize = True
        Me.chkOKYAKUSAMA_KANRI_NO.CanCustomilze = True
        Me.chkOKYAKUSAMA_KANRI_NO.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkOKYAKUSAMA_KANRI_NO.GuideText = Nothing
        Me.chkOKYAKUSAMA_KANRI_NO.Location = New System.Drawing.Point(549, 39)
        Me.chkOKYAKUSAMA_KANRI_NO.Name = "chkOKYAKUSAMA_KANRI_NO"
        Me.chkOKYAKUSAMA_KANRI_NO.Size = New System.Drawing.Size(118, 16)
        Me.chkOKYAKUSAMA_KANRI_NO.TabIndex = 27
        Me.chkOKYAKUSAMA_KANRI_NO.Tag = "okyakusama_kanri_no"
        Me.chkOKYAKUSAMA_KANRI_NO.Text = "お客様側管理番号"
        Me.chkOKYAKUSAMA_KANRI_NO.UseVisualStyleBackColor = True
        Me.chkOKYAKUSAMA_KANRI_NO.Value = False
        '
        'chkTSUISEKI_NO
        '
        Me.chkTSUISEKI_NO.AutoSize = True
        Me.chkTSUISEKI_NO.CanCustomilze = True
        Me.chkTSUISEKI_NO.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkTSUISEKI_NO.GuideText = Nothing
        Me.chkTSUISEKI_NO.Location = New System.Drawing.Point(431, 39)
        Me.chkTSUISEKI_NO.Name = "chkTSUISEKI_NO"
        Me.chkTSUISEKI_NO.Size = New System.Drawing.Size(112, 16)
        Me.chkTSUISEKI_NO.TabIndex = 26
        Me.chkTSUISEKI_NO.Tag = "tsuiseki_no"
        Me.chkTSUISEKI_NO.Text = "お問い合わせ番号"
        Me.chkTSUISEKI_NO.UseVisualStyleBackColor = True
        Me.chkTSUISEKI_NO.Value = False
        '
        'chkGOIRAI_KOKYAKU_NM
        '
        Me.chkGOIRAI_KOKYAKU_NM.AutoSize = True
        Me.chkGOIRAI_KOKYAKU_NM.CanCustomilze = True
        Me.chkGOIRAI_KOKYAKU_NM.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkGOIRAI_KOKYAKU_NM.GuideText = Nothing
        Me.chkGOIRAI_KOKYAKU_NM.Location = New System.Drawing.Point(356, 39)
        Me.chkGOIRAI_KOKYAKU_NM.Name = "chkGOIRAI_KOKYAKU_NM"
        Me.chkGOIRAI_KOKYAKU_NM.Size = New System.Drawing.Size(69, 16)
        Me.chkGOIRAI_KOKYAKU_NM.TabIndex = 25
        Me.chkGOIRAI_KOKYAKU_NM.Tag = "goirai_kokyaku_nm"
        Me.chkGOIRAI_KOKYAKU_NM.Text = "ご依頼主"
        Me.chkGOIRAI_KOKYAKU_NM.UseVisualStyleBackColor = True
        Me.chkGOIRAI_KOKYAKU_NM.Value = False
        '
        'chkHASSOU_YMD
        '
        Me.chkHASSOU_YMD.AutoSize = True
        Me.chkHASSOU_YMD.CanCustomilze = True
        Me.chkHASSOU_YMD.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkHASSOU_YMD.GuideText = Nothing
        Me.chkHASSOU_YMD.Location = New System.Drawing.Point(290, 39)
        Me.chkHASSOU_YMD.Name = "chkHASSOU_YMD"
        Me.chkHASSOU_YMD.Size = New System.Drawing.Size(60, 16)
        Me.chkHASSOU_YMD.TabIndex = 24
        Me.chkHASSOU_YMD.Tag = "haisoyoteidd_ymd"
        Me.chkHASSOU_YMD.Text = "発送日"
        Me.chkHASSOU_YMD.UseVisualStyleBackColor = True
        Me.chkHASSOU_YMD.Value = False
        '
        'chkTOROKU_YMD
        '
        Me.chkTOROKU_YMD.AutoSize = True
        Me.chkTOROKU_YMD.CanCustomilze = True
        Me.chkTOROKU_YMD.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkTOROKU_YMD.GuideText = Nothing
        Me.chkTOROKU_YMD.Location = New System.Drawing.Point(224, 39)
        Me.chkTOROKU_YMD.Name = "chkTOROKU_YMD"
        Me.chkTOROKU_YMD.Size = New System.Drawing.Size(60, 16)
        Me.chkTOROKU_YMD.TabIndex = 23
        Me.chkTOROKU_YMD.Tag = "toroku_ymd"
        Me.chkTOROKU_YMD.Text = "登録日"
        Me.chkTOROKU_YMD.UseVisualStyleBackColor = True
        Me.chkTOROKU_YMD.Value = False
        '
        'chkKOSHIN_YMD
        '
        Me.chkKOSHIN_YMD.AutoSize = True
        Me.chkKOSHIN_YMD.CanCustomilze = True
        Me.chkKOSHIN_YMD.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkKOSHIN_YMD.GuideText = Nothing
        Me.chkKOSHIN_YMD.Location = New System.Drawing.Point(146, 39)
        Me.chkKOSHIN_YMD.Name = "chkKOSHIN_YMD"
        Me.chkKOSHIN_YMD.Size = New System.Drawing.Size(72, 16)
        Me.chkKOSHIN_YMD.TabIndex = 22
        Me.chkKOSHIN_YMD.Tag = "koshin_ymd"
        Me.chkKOSHIN_YMD.Text = "処理日時"
        Me.chkKOSHIN_YMD.UseVisualStyleBackColor = True
        Me.chkKOSHIN_YMD.Value = False
        '
        'chkHOREI_SBT
        '
        Me.chkHOREI_SBT.AutoSize = True
        Me.chkHOREI_SBT.CanCustomilze = True
        Me.chkHOREI_SBT.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkHOREI_SBT.GuideText = Nothing
        Me.chkHOREI_SBT.Location = New System.Drawing.Point(92, 39)
        Me.chkHOREI_SBT.Name = "chkHOREI_SBT"
        Me.chkHOREI_SBT.Size = New System.Drawing.Size(48, 16)
        Me.chkHOREI_SBT.TabIndex = 21
        Me.chkHOREI_SBT.Tag = "horei_sbt"
        Me.chkHOREI_SBT.Text = "保冷"
        Me.chkHOREI_SBT.UseVisualStyleBackColor = True
        Me.chkHOREI_SBT.Value = False
        '
        'chkPRINT_NO
        '
        Me.chkPRINT_NO.AutoSize = True
        Me.chkPRINT_NO.CanCustomilze = True
        Me.chkPRINT_NO.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkPRINT_NO.GuideText = Nothing
        Me.chkPRINT_NO.Location = New System.Drawing.Point(6, 39)
        Me.chkPRINT_NO.Name = "chkPRINT_NO"
        Me.chkPRINT_NO.Size = New System.Drawing.Size(80, 16)
        Me.chkPRINT_NO.TabIndex = 20
        Me.chkPRINT_NO.Tag = "yubin_sbt"
        Me.chkPRINT_NO.Text = "送り状種別"
        Me.chkPRINT_NO.UseVisualStyleBackColor = True
        Me.chkPRINT_NO.Value = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(752, 531)
        Me.btnCancel.Method = ""
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Parameter = ""
        Me.btnCancel.Size = New System.Drawing.Size(96, 32)
        Me.btnCancel.TabIndex = 32
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Value = Nothing
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Assembly = ""
        Me.btnPrint.CanCustomilze = True
        Me.btnPrint.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.btnPrint.GuideText = Nothing
        Me.btnPrint.Location = New System.Drawing.Point(650, 531)
        Me.btnPrint.Method = ""
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Parameter = ""
        Me.btnPrint.Size = New System.Drawing.Size(96, 32)
        Me.btnPrint.TabIndex = 31
        Me.btnPrint.Text = "印刷"
        Me.btnPrint.UseVisualStyleBackColor = True
        Me.btnPrint.Value = Nothing
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreview.Assembly = ""
        Me.btnPreview.CanCustomilze = True
        Me.btnPreview.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.btnPreview.GuideText = Nothing
        Me.btnPreview.Location = New System.Drawing.Point(548, 531)
        Me.btnPreview.Method = ""
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Parameter = ""
        Me.btnPreview.Size = New System.Drawing.Size(96, 32)
        Me.btnPreview.TabIndex = 30
        Me.btnPreview.Text = "プレビュー"
        Me.btnPreview.UseVisualStyleBackColor = True
        Me.btnPreview.Value = Nothing
        '
        'UserID
        '
        Me.UserID.AutoSize = True
        Me.UserID.Location = New System.Drawing.Point(95, 90)
        Me.UserID.Name = "UserID"
        Me.UserID.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.UserID.Size = New System.Drawing.Size(74, 15)
        Me.UserID.TabIndex = 95
        Me.UserID.Text = "Login_user_id"
        '
        'lblUserNM
        '
        Me.lblUserNM.AutoSize = True
        Me.lblUserNM.Location = New System.Drawing.Point(35, 90)
        Me.lblUserNM.Name = "lblUserNM"
        Me.lblUserNM.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblUserNM.Size = New System.Drawing.Size(54, 15)
        Me.lblUserNM.TabIndex = 96
        Me.lblUserNM.Text = "ユーザー："
        '
        'Member
        '
        Me.Member.AutoSize = True
        Me.Member.Location = New System.Drawing.Point(96, 49)
        Me.Member.Name = "Member"
        Me.Member.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Member.Size = New System.Drawing.Size(88, 15)
        Me.Member.TabIndex = 94
        Me.Member.Text = "Com_member_id"
        '
        'lblMemberID
        '
        Me.lblMemberID.AutoSize = True
        Me.lblMemberID.Location = New System.Drawing.Point(36, 49)
        Me.lblMemberID.Name = "lblMemberID"
        Me.lblMemberID.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblMemberID.Size = New System.Drawing.Size(49, 15)
        Me.lblMemberID.TabIndex = 93
        Me.lblMemberID.Text = "会員ID："
        '
        'GroupName
        '
        Me.GroupName.AutoSize = True
        Me.GroupName.Location = New System.Drawing.Point(95, 70)
        Me.GroupName.Name = "GroupName"
        Me.GroupName.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.GroupName.Size = New System.Drawing.Size(80, 15)
        Me.GroupName.TabIndex = 91
        Me.GroupName.Text = "Login_group_id"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(35, 70)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblGroup.Size = New System.Drawing.Size(52, 15)
        Me.lblGroup.TabIndex = 92
        Me.lblGroup.Text = "グループ："
        '
        'cmbReportNM
        '
        Me.cmbReportNM.BackColor = System.Drawing.Color.White
        Me.cmbReportNM.BgColor = System.Drawing.Color.White
        Me.cmbReportNM.CanCustomilze = True
        Me.cmbReportNM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportNM.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbReportNM.FormattingEnabled = True
        Me.cmbReportNM.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbReportNM.GuideText = Nothing
        Me.cmbReportNM.IsRequired = False
        Me.cmbReportNM.KBN_NAME = Nothing
        Me.cmbReportNM.Location = New System.Drawing.Point(103, 126)
        Me.cmbReportNM.Name = "cmbReportNM"
        Me.cmbReportNM.Size = New System.Drawing.Size(259, 20)
        Me.cmbReportNM.TabIndex = 1
        Me.cmbReportNM.Value = ""
        '
        'LabelEx2
        '
        Me.LabelEx2.AutoSize = True
        Me.LabelEx2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx2.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx2.GuideText = Nothing
        Me.LabelEx2.Location = New System.Drawing.Point(22, 129)
        Me.LabelEx2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx2.Name = "LabelEx2"
        Me.LabelEx2.Size = New System.Drawing.Size(65, 12)
        Me.LabelEx2.TabIndex = 0
        Me.LabelEx2.Text = "各種帳票名"
        Me.LabelEx2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx2.Value = "各種帳票名"
        '
        'grpCommon
        '
        Me.grpCommon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCommon.Controls.Add(Me.pnlOrder6)
        Me.grpCommon.Controls.Add(Me.LabelEx12)
        Me.grpCommon.Controls.Add(Me.cmbColumn6)
        Me.grpCommon.Controls.Add(Me.pnlOrder5)
        Me.grpCommon.Controls.Add(Me.LabelEx11)
        Me.grpCommon.Controls.Add(Me.cmbColumn5)
        Me.grpCommon.Controls.Add(Me.pnlOrder4)
        Me.grpCommon.Controls.Add(Me.LabelEx10)
        Me.grpCommon.Controls.Add(Me.cmbColumn4)
        Me.grpCommon.Controls.Add(Me.pnlOrder3)
        Me.grpCommon.Controls.Add(Me.LabelEx9)
        Me.grpCommon.Controls.Add(Me.cmbColumn3)
        Me.grpCommon.Controls.Add(Me.pnlOrder2)
        Me.grpCommon.Controls.Add(Me.LabelEx8)
        Me.grpCommon.Controls.Add(Me.cmbColumn2)
        Me.grpCommon.Controls.Add(Me.pnlOrder1)
        Me.grpCommon.Controls.Add(Me.LabelEx3)
        Me.grpCommon.Controls.Add(Me.cmbColumn1)
        Me.grpCommon.Controls.Add(Me.LabelEx7)
        Me.grpCommon.Controls.Add(Me.LabelEx6)
        Me.grpCommon.Location = New System.Drawing.Point(13, 154)
        Me.grpCommon.Name = "grpCommon"
        Me.grpCommon.Size = New System.Drawing.Size(835, 205)
        Me.grpCommon.TabIndex = 2
        Me.grpCommon.TabStop = False
        '
        'pnlOrder6
        '
        Me.pnlOrder6.Controls.Add(Me.rdoOrder6Desc)
        Me.pnlOrder6.Controls.Add(Me.rdoOrder6Asc)
        Me.pnlOrder6.Location = New System.Drawing.Point(246, 172)
        Me.pnlOrder6.Name = "pnlOrder6"
        Me.pnlOrder6.Size = New System.Drawing.Size(137, 20)
        Me.pnlOrder6.TabIndex = 18
        '
        'rdoOrder6Desc
        '
        Me.rdoOrder6Desc.AutoSize = True
        Me.rdoOrder6Desc.CanCustomilze = True
        Me.rdoOrder6Desc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder6Desc.GuideText = Nothing
        Me.rdoOrder6Desc.Location = New System.Drawing.Point(71, 3)
        Me.rdoOrder6Desc.Name = "rdoOrder6Desc"
        Me.rdoOrder6Desc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder6Desc.TabIndex = 19
        Me.rdoOrder6Desc.Text = "▼降順"
        Me.rdoOrder6Desc.UseVisualStyleBackColor = True
        Me.rdoOrder6Desc.Value = False
        '
        'rdoOrder6Asc
        '
        Me.rdoOrder6Asc.AutoSize = True
        Me.rdoOrder6Asc.CanCustomilze = True
        Me.rdoOrder6Asc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder6Asc.GuideText = Nothing
        Me.rdoOrder6Asc.Location = New System.Drawing.Point(2, 3)
        Me.rdoOrder6Asc.Name = "rdoOrder6Asc"
        Me.rdoOrder6Asc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder6Asc.TabIndex = 18
        Me.rdoOrder6Asc.Text = "▲昇順"
        Me.rdoOrder6Asc.UseVisualStyleBackColor = True
        Me.rdoOrder6Asc.Value = False
        '
        'LabelEx12
        '
        Me.LabelEx12.AutoSize = True
        Me.LabelEx12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx12.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx12.GuideText = Nothing
        Me.LabelEx12.Location = New System.Drawing.Point(22, 175)
        Me.LabelEx12.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx12.Name = "LabelEx12"
        Me.LabelEx12.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx12.TabIndex = 112
        Me.LabelEx12.Text = "６"
        Me.LabelEx12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx12.Value = "６"
        '
        'cmbColumn6
        '
        Me.cmbColumn6.BackColor = System.Drawing.Color.White
        Me.cmbColumn6.BgColor = System.Drawing.Color.White
        Me.cmbColumn6.CanCustomilze = True
        Me.cmbColumn6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn6.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbColumn6.FormattingEnabled = True
        Me.cmbColumn6.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbColumn6.GuideText = Nothing
        Me.cmbColumn6.IsRequired = False
        Me.cmbColumn6.KBN_NAME = Nothing
        Me.cmbColumn6.Location = New System.Drawing.Point(42, 171)
        Me.cmbColumn6.Name = "cmbColumn6"
        Me.cmbColumn6.Size = New System.Drawing.Size(184, 20)
        Me.cmbColumn6.TabIndex = 17
        Me.cmbColumn6.Value = ""
        '
        'pnlOrder5
        '
        Me.pnlOrder5.Controls.Add(Me.rdoOrder5Desc)
        Me.pnlOrder5.Controls.Add(Me.rdoOrder5Asc)
        Me.pnlOrder5.Location = New System.Drawing.Point(246, 146)
        Me.pnlOrder5.Name = "pnlOrder5"
        Me.pnlOrder5.Size = New System.Drawing.Size(137, 20)
        Me.pnlOrder5.TabIndex = 15
        '
        'rdoOrder5Desc
        '
        Me.rdoOrder5Desc.AutoSize = True
        Me.rdoOrder5Desc.CanCustomilze = True
        Me.rdoOrder5Desc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder5Desc.GuideText = Nothing
        Me.rdoOrder5Desc.Location = New System.Drawing.Point(71, 3)
        Me.rdoOrder5Desc.Name = "rdoOrder5Desc"
        Me.rdoOrder5Desc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder5Desc.TabIndex = 16
        Me.rdoOrder5Desc.Text = "▼降順"
        Me.rdoOrder5Desc.UseVisualStyleBackColor = True
        Me.rdoOrder5Desc.Value = False
        '
        'rdoOrder5Asc
        '
        Me.rdoOrder5Asc.AutoSize = True
        Me.rdoOrder5Asc.CanCustomilze = True
        Me.rdoOrder5Asc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder5Asc.GuideText = Nothing
        Me.rdoOrder5Asc.Location = New System.Drawing.Point(2, 3)
        Me.rdoOrder5Asc.Name = "rdoOrder5Asc"
        Me.rdoOrder5Asc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder5Asc.TabIndex = 15
        Me.rdoOrder5Asc.Text = "▲昇順"
        Me.rdoOrder5Asc.UseVisualStyleBackColor = True
        Me.rdoOrder5Asc.Value = False
        '
        'LabelEx11
        '
        Me.LabelEx11.AutoSize = True
        Me.LabelEx11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx11.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx11.GuideText = Nothing
        Me.LabelEx11.Location = New System.Drawing.Point(22, 149)
        Me.LabelEx11.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx11.Name = "LabelEx11"
        Me.LabelEx11.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx11.TabIndex = 109
        Me.LabelEx11.Text = "５"
        Me.LabelEx11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx11.Value = "５"
        '
        'cmbColumn5
        '
        Me.cmbColumn5.BackColor = System.Drawing.Color.White
        Me.cmbColumn5.BgColor = System.Drawing.Color.White
        Me.cmbColumn5.CanCustomilze = True
        Me.cmbColumn5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn5.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbColumn5.FormattingEnabled = True
        Me.cmbColumn5.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbColumn5.GuideText = Nothing
        Me.cmbColumn5.IsRequired = False
        Me.cmbColumn5.KBN_NAME = Nothing
        Me.cmbColumn5.Location = New System.Drawing.Point(42, 145)
        Me.cmbColumn5.Name = "cmbColumn5"
        Me.cmbColumn5.Size = New System.Drawing.Size(184, 20)
        Me.cmbColumn5.TabIndex = 14
        Me.cmbColumn5.Value = ""
        '
        'pnlOrder4
        '
        Me.pnlOrder4.Controls.Add(Me.rdoOrder4Desc)
        Me.pnlOrder4.Controls.Add(Me.rdoOrder4Asc)
        Me.pnlOrder4.Location = New System.Drawing.Point(246, 120)
        Me.pnlOrder4.Name = "pnlOrder4"
        Me.pnlOrder4.Size = New System.Drawing.Size(137, 20)
        Me.pnlOrder4.TabIndex = 12
        '
        'rdoOrder4Desc
        '
        Me.rdoOrder4Desc.AutoSize = True
        Me.rdoOrder4Desc.CanCustomilze = True
        Me.rdoOrder4Desc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder4Desc.GuideText = Nothing
        Me.rdoOrder4Desc.Location = New System.Drawing.Point(71, 3)
        Me.rdoOrder4Desc.Name = "rdoOrder4Desc"
        Me.rdoOrder4Desc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder4Desc.TabIndex = 13
        Me.rdoOrder4Desc.Text = "▼降順"
        Me.rdoOrder4Desc.UseVisualStyleBackColor = True
        Me.rdoOrder4Desc.Value = False
        '
        'rdoOrder4Asc
        '
        Me.rdoOrder4Asc.AutoSize = True
        Me.rdoOrder4Asc.CanCustomilze = True
        Me.rdoOrder4Asc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder4Asc.GuideText = Nothing
        Me.rdoOrder4Asc.Location = New System.Drawing.Point(2, 3)
        Me.rdoOrder4Asc.Name = "rdoOrder4Asc"
        Me.rdoOrder4Asc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder4Asc.TabIndex = 12
        Me.rdoOrder4Asc.Text = "▲昇順"
        Me.rdoOrder4Asc.UseVisualStyleBackColor = True
        Me.rdoOrder4Asc.Value = False
        '
        'LabelEx10
        '
        Me.LabelEx10.AutoSize = True
        Me.LabelEx10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx10.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx10.GuideText = Nothing
        Me.LabelEx10.Location = New System.Drawing.Point(22, 123)
        Me.LabelEx10.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx10.Name = "LabelEx10"
        Me.LabelEx10.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx10.TabIndex = 106
        Me.LabelEx10.Text = "４"
        Me.LabelEx10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx10.Value = "４"
        '
        'cmbColumn4
        '
        Me.cmbColumn4.BackColor = System.Drawing.Color.White
        Me.cmbColumn4.BgColor = System.Drawing.Color.White
        Me.cmbColumn4.CanCustomilze = True
        Me.cmbColumn4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn4.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbColumn4.FormattingEnabled = True
        Me.cmbColumn4.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbColumn4.GuideText = Nothing
        Me.cmbColumn4.IsRequired = False
        Me.cmbColumn4.KBN_NAME = Nothing
        Me.cmbColumn4.Location = New System.Drawing.Point(42, 119)
        Me.cmbColumn4.Name = "cmbColumn4"
        Me.cmbColumn4.Size = New System.Drawing.Size(184, 20)
        Me.cmbColumn4.TabIndex = 11
        Me.cmbColumn4.Value = ""
        '
        'pnlOrder3
        '
        Me.pnlOrder3.Controls.Add(Me.rdoOrder3Desc)
        Me.pnlOrder3.Controls.Add(Me.rdoOrder3Asc)
        Me.pnlOrder3.Location = New System.Drawing.Point(246, 94)
        Me.pnlOrder3.Name = "pnlOrder3"
        Me.pnlOrder3.Size = New System.Drawing.Size(137, 20)
        Me.pnlOrder3.TabIndex = 9
        '
        'rdoOrder3Desc
        '
        Me.rdoOrder3Desc.AutoSize = True
        Me.rdoOrder3Desc.CanCustomilze = True
        Me.rdoOrder3Desc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder3Desc.GuideText = Nothing
        Me.rdoOrder3Desc.Location = New System.Drawing.Point(71, 3)
        Me.rdoOrder3Desc.Name = "rdoOrder3Desc"
        Me.rdoOrder3Desc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder3Desc.TabIndex = 10
        Me.rdoOrder3Desc.Text = "▼降順"
        Me.rdoOrder3Desc.UseVisualStyleBackColor = True
        Me.rdoOrder3Desc.Value = False
        '
        'rdoOrder3Asc
        '
        Me.rdoOrder3Asc.AutoSize = True
        Me.rdoOrder3Asc.CanCustomilze = True
        Me.rdoOrder3Asc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder3Asc.GuideText = Nothing
        Me.rdoOrder3Asc.Location = New System.Drawing.Point(2, 3)
        Me.rdoOrder3Asc.Name = "rdoOrder3Asc"
        Me.rdoOrder3Asc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder3Asc.TabIndex = 9
        Me.rdoOrder3Asc.Text = "▲昇順"
        Me.rdoOrder3Asc.UseVisualStyleBackColor = True
        Me.rdoOrder3Asc.Value = False
        '
        'LabelEx9
        '
        Me.LabelEx9.AutoSize = True
        Me.LabelEx9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx9.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx9.GuideText = Nothing
        Me.LabelEx9.Location = New System.Drawing.Point(22, 97)
        Me.LabelEx9.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx9.Name = "LabelEx9"
        Me.LabelEx9.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx9.TabIndex = 103
        Me.LabelEx9.Text = "３"
        Me.LabelEx9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx9.Value = "３"
        '
        'cmbColumn3
        '
        Me.cmbColumn3.BackColor = System.Drawing.Color.White
        Me.cmbColumn3.BgColor = System.Drawing.Color.White
        Me.cmbColumn3.CanCustomilze = True
        Me.cmbColumn3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn3.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbColumn3.FormattingEnabled = True
        Me.cmbColumn3.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbColumn3.GuideText = Nothing
        Me.cmbColumn3.IsRequired = False
        Me.cmbColumn3.KBN_NAME = Nothing
        Me.cmbColumn3.Location = New System.Drawing.Point(42, 93)
        Me.cmbColumn3.Name = "cmbColumn3"
        Me.cmbColumn3.Size = New System.Drawing.Size(184, 20)
        Me.cmbColumn3.TabIndex = 8
        Me.cmbColumn3.Value = ""
        '
        'pnlOrder2
        '
        Me.pnlOrder2.Controls.Add(Me.rdoOrder2Desc)
        Me.pnlOrder2.Controls.Add(Me.rdoOrder2Asc)
        Me.pnlOrder2.Location = New System.Drawing.Point(246, 68)
        Me.pnlOrder2.Name = "pnlOrder2"
        Me.pnlOrder2.Size = New System.Drawing.Size(137, 20)
        Me.pnlOrder2.TabIndex = 6
        '
        'rdoOrder2Desc
        '
        Me.rdoOrder2Desc.AutoSize = True
        Me.rdoOrder2Desc.CanCustomilze = True
        Me.rdoOrder2Desc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder2Desc.GuideText = Nothing
        Me.rdoOrder2Desc.Location = New System.Drawing.Point(71, 3)
        Me.rdoOrder2Desc.Name = "rdoOrder2Desc"
        Me.rdoOrder2Desc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder2Desc.TabIndex = 7
        Me.rdoOrder2Desc.Text = "▼降順"
        Me.rdoOrder2Desc.UseVisualStyleBackColor = True
        Me.rdoOrder2Desc.Value = False
        '
        'rdoOrder2Asc
        '
        Me.rdoOrder2Asc.AutoSize = True
        Me.rdoOrder2Asc.CanCustomilze = True
        Me.rdoOrder2Asc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder2Asc.GuideText = Nothing
        Me.rdoOrder2Asc.Location = New System.Drawing.Point(2, 3)
        Me.rdoOrder2Asc.Name = "rdoOrder2Asc"
        Me.rdoOrder2Asc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder2Asc.TabIndex = 6
        Me.rdoOrder2Asc.Text = "▲昇順"
        Me.rdoOrder2Asc.UseVisualStyleBackColor = True
        Me.rdoOrder2Asc.Value = False
        '
        'LabelEx8
        '
        Me.LabelEx8.AutoSize = True
        Me.LabelEx8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx8.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx8.GuideText = Nothing
        Me.LabelEx8.Location = New System.Drawing.Point(22, 71)
        Me.LabelEx8.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx8.Name = "LabelEx8"
        Me.LabelEx8.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx8.TabIndex = 100
        Me.LabelEx8.Text = "２"
        Me.LabelEx8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx8.Value = "２"
        '
        'cmbColumn2
        '
        Me.cmbColumn2.BackColor = System.Drawing.Color.White
        Me.cmbColumn2.BgColor = System.Drawing.Color.White
        Me.cmbColumn2.CanCustomilze = True
        Me.cmbColumn2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn2.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbColumn2.FormattingEnabled = True
        Me.cmbColumn2.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbColumn2.GuideText = Nothing
        Me.cmbColumn2.IsRequired = False
        Me.cmbColumn2.KBN_NAME = Nothing
        Me.cmbColumn2.Location = New System.Drawing.Point(42, 67)
        Me.cmbColumn2.Name = "cmbColumn2"
        Me.cmbColumn2.Size = New System.Drawing.Size(184, 20)
        Me.cmbColumn2.TabIndex = 5
        Me.cmbColumn2.Value = ""
        '
        'pnlOrder1
        '
        Me.pnlOrder1.Controls.Add(Me.rdoOrder1Desc)
        Me.pnlOrder1.Controls.Add(Me.rdoOrder1Asc)
        Me.pnlOrder1.Location = New System.Drawing.Point(246, 42)
        Me.pnlOrder1.Name = "pnlOrder1"
        Me.pnlOrder1.Size = New System.Drawing.Size(137, 20)
        Me.pnlOrder1.TabIndex = 3
        '
        'rdoOrder1Desc
        '
        Me.rdoOrder1Desc.AutoSize = True
        Me.rdoOrder1Desc.CanCustomilze = True
        Me.rdoOrder1Desc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder1Desc.GuideText = Nothing
        Me.rdoOrder1Desc.Location = New System.Drawing.Point(71, 3)
        Me.rdoOrder1Desc.Name = "rdoOrder1Desc"
        Me.rdoOrder1Desc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder1Desc.TabIndex = 4
        Me.rdoOrder1Desc.Text = "▼降順"
        Me.rdoOrder1Desc.UseVisualStyleBackColor = True
        Me.rdoOrder1Desc.Value = False
        '
        'rdoOrder1Asc
        '
        Me.rdoOrder1Asc.AutoSize = True
        Me.rdoOrder1Asc.CanCustomilze = True
        Me.rdoOrder1Asc.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.rdoOrder1Asc.GuideText = Nothing
        Me.rdoOrder1Asc.Location = New System.Drawing.Point(2, 3)
        Me.rdoOrder1Asc.Name = "rdoOrder1Asc"
        Me.rdoOrder1Asc.Size = New System.Drawing.Size(59, 16)
        Me.rdoOrder1Asc.TabIndex = 3
        Me.rdoOrder1Asc.Text = "▲昇順"
        Me.rdoOrder1Asc.UseVisualStyleBackColor = True
        Me.rdoOrder1Asc.Value = False
        '
        'LabelEx3
        '
        Me.LabelEx3.AutoSize = True
        Me.LabelEx3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx3.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx3.GuideText = Nothing
        Me.LabelEx3.Location = New System.Drawing.Point(22, 45)
        Me.LabelEx3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx3.Name = "LabelEx3"
        Me.LabelEx3.Size = New System.Drawing.Size(13, 12)
        Me.LabelEx3.TabIndex = 0
        Me.LabelEx3.Text = "１"
        Me.LabelEx3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx3.Value = "１"
        '
        'cmbColumn1
        '
        Me.cmbColumn1.BackColor = System.Drawing.Color.White
        Me.cmbColumn1.BgColor = System.Drawing.Color.White
        Me.cmbColumn1.CanCustomilze = True
        Me.cmbColumn1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn1.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbColumn1.FormattingEnabled = True
        Me.cmbColumn1.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbColumn1.GuideText = Nothing
        Me.cmbColumn1.IsRequired = False
        Me.cmbColumn1.KBN_NAME = Nothing
        Me.cmbColumn1.Location = New System.Drawing.Point(42, 41)
        Me.cmbColumn1.Name = "cmbColumn1"
        Me.cmbColumn1.Size = New System.Drawing.Size(184, 20)
        Me.cmbColumn1.TabIndex = 2
        Me.cmbColumn1.Value = ""
        '
        'LabelEx7
        '
        Me.LabelEx7.AutoSize = True
        Me.LabelEx7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx7.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx7.GuideText = Nothing
        Me.LabelEx7.Location = New System.Drawing.Point(278, 18)
        Me.LabelEx7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx7.Name = "LabelEx7"
        Me.LabelEx7.Size = New System.Drawing.Size(60, 12)
        Me.LabelEx7.TabIndex = 0
        Me.LabelEx7.Text = "並べ替え順"
        Me.LabelEx7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx7.Value = "並べ替え順"
        '
        'LabelEx6
        '
        Me.LabelEx6.AutoSize = True
        Me.LabelEx6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.LabelEx6.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx6.GuideText = Nothing
        Me.LabelEx6.Location = New System.Drawing.Point(96, 18)
        Me.LabelEx6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx6.Name = "LabelEx6"
        Me.LabelEx6.Size = New System.Drawing.Size(72, 12)
        Me.LabelEx6.TabIndex = 0
        Me.LabelEx6.Text = "並べ替え項目"
        Me.LabelEx6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx6.Value = "並べ替え項目"
        '
        'PrinterSelectPanel
        '
        Me.PrinterSelectPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrinterSelectPanel.Controls.Add(Me.chkChangePrintEnabled)
        Me.PrinterSelectPanel.Controls.Add(Me.LabelEx5)
        Me.PrinterSelectPanel.Controls.Add(Me.cmbTrayName)
        Me.PrinterSelectPanel.Controls.Add(Me.cmbPrinterName)
        Me.PrinterSelectPanel.Controls.Add(Me.LabelEx13)
        Me.PrinterSelectPanel.Controls.Add(Me.LabelEx14)
        Me.PrinterSelectPanel.Location = New System.Drawing.Point(13, 440)
        Me.PrinterSelectPanel.Name = "PrinterSelectPanel"
        Me.PrinterSelectPanel.Size = New System.Drawing.Size(835, 78)
        Me.PrinterSelectPanel.TabIndex = 97
        '
        'chkChangePrintEnabled
        '
        Me.chkChangePrintEnabled.CanCustomilze = True
        Me.chkChangePrintEnabled.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.chkChangePrintEnabled.GuideText = Nothing
        Me.chkChangePrintEnabled.Location = New System.Drawing.Point(9, 3)
        Me.chkChangePrintEnabled.Name = "chkChangePrintEnabled"
        Me.chkChangePrintEnabled.Size = New System.Drawing.Size(142, 19)
        Me.chkChangePrintEnabled.TabIndex = 2
        Me.chkChangePrintEnabled.TabStop = False
        Me.chkChangePrintEnabled.Text = "プリンタの変更をする"
        Me.chkChangePrintEnabled.UseVisualStyleBackColor = True
        Me.chkChangePrintEnabled.Value = False
        '
        'LabelEx5
        '
        Me.LabelEx5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.LabelEx5.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx5.GuideText = Nothing
        Me.LabelEx5.Location = New System.Drawing.Point(6, 5)
        Me.LabelEx5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx5.Name = "LabelEx5"
        Me.LabelEx5.Size = New System.Drawing.Size(104, 23)
        Me.LabelEx5.TabIndex = 3
        Me.LabelEx5.Text = "プリンタ"
        Me.LabelEx5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx5.Value = "プリンタ"
        Me.LabelEx5.Visible = False
        '
        'cmbTrayName
        '
        Me.cmbTrayName.BackColor = System.Drawing.Color.White
        Me.cmbTrayName.BgColor = System.Drawing.Color.White
        Me.cmbTrayName.CanCustomilze = True
        Me.cmbTrayName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTrayName.Enabled = False
        Me.cmbTrayName.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbTrayName.FormattingEnabled = True
        Me.cmbTrayName.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbTrayName.GuideText = Nothing
        Me.cmbTrayName.IsRequired = False
        Me.cmbTrayName.KBN_NAME = Nothing
        Me.cmbTrayName.Location = New System.Drawing.Point(99, 51)
        Me.cmbTrayName.Name = "cmbTrayName"
        Me.cmbTrayName.Size = New System.Drawing.Size(381, 20)
        Me.cmbTrayName.TabIndex = 2
        Me.cmbTrayName.TabStop = False
        Me.cmbTrayName.Value = ""
        '
        'cmbPrinterName
        '
        Me.cmbPrinterName.BackColor = System.Drawing.Color.White
        Me.cmbPrinterName.BgColor = System.Drawing.Color.White
        Me.cmbPrinterName.CanCustomilze = True
        Me.cmbPrinterName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterName.Enabled = False
        Me.cmbPrinterName.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbPrinterName.FormattingEnabled = True
        Me.cmbPrinterName.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.cmbPrinterName.GuideText = Nothing
        Me.cmbPrinterName.IsRequired = False
        Me.cmbPrinterName.KBN_NAME = Nothing
        Me.cmbPrinterName.Location = New System.Drawing.Point(99, 28)
        Me.cmbPrinterName.Name = "cmbPrinterName"
        Me.cmbPrinterName.Size = New System.Drawing.Size(381, 20)
        Me.cmbPrinterName.TabIndex = 2
        Me.cmbPrinterName.TabStop = False
        Me.cmbPrinterName.Value = ""
        '
        'LabelEx13
        '
        Me.LabelEx13.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx13.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx13.GuideText = Nothing
        Me.LabelEx13.Location = New System.Drawing.Point(31, 51)
        Me.LabelEx13.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx13.Name = "LabelEx13"
        Me.LabelEx13.Size = New System.Drawing.Size(62, 20)
        Me.LabelEx13.TabIndex = 1
        Me.LabelEx13.Text = "トレイ："
        Me.LabelEx13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelEx13.Value = "トレイ："
        '
        'LabelEx14
        '
        Me.LabelEx14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEx14.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.NONE
        Me.LabelEx14.GuideText = Nothing
        Me.LabelEx14.Location = New System.Drawing.Point(31, 28)
        Me.LabelEx14.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.LabelEx14.Name = "LabelEx14"
        Me.LabelEx14.Size = New System.Drawing.Size(62, 20)
        Me.LabelEx14.TabIndex = 1
        Me.LabelEx14.Text = "プリンタ："
        Me.LabelEx14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelEx14.Value = "プリンタ："
        '
        'ReportPrintForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 575)
        Me.Controls.Add(Me.PrinterSelectPanel)
        Me.Controls.Add(Me.grpCommon)
        Me.Controls.Add(Me.grpPickingList)
        Me.Controls.Add(Me.cmbReportNM)
        Me.Controls.Add(Me.UserID)
        Me.Controls.Add(Me.lblUserNM)
        Me.Controls.Add(Me.Member)
        Me.Controls.Add(Me.LabelEx2)
        Me.Controls.Add(Me.lblMemberID)
        Me.Controls.Add(Me.GroupName)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.LabelEx1)
        Me.MaximizeBox = False
        Me.Name = "Frm420107l01P01V01"
        Me.Text = "帳票印刷"
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPickingList.ResumeLayout(False)
        Me.grpPickingList.PerformLayout()
        CType(Me.LabelEx4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCommon.ResumeLayout(False)
        Me.grpCommon.PerformLayout()
        Me.pnlOrder6.ResumeLayout(False)
        Me.pnlOrder6.PerformLayout()
        CType(Me.LabelEx12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOrder5.ResumeLayout(False)
        Me.pnlOrder5.PerformLayout()
        CType(Me.LabelEx11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOrder4.ResumeLayout(False)
        Me.pnlOrder4.PerformLayout()
        CType(Me.LabelEx10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOrder3.ResumeLayout(False)
        Me.pnlOrder3.PerformLayout()
        CType(Me.LabelEx9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOrder2.ResumeLayout(False)
        Me.pnlOrder2.PerformLayout()
        CType(Me.LabelEx8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOrder1.ResumeLayout(False)
        Me.pnlOrder1.PerformLayout()
        CType(Me.LabelEx3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PrinterSelectPanel.ResumeLayout(False)
        CType(Me.LabelEx5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents LabelEx1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents btnCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Private WithEvents btnPrint As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Private WithEvents btnPreview As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents UserID As System.Windows.Forms.Label
    Friend WithEvents lblUserNM As System.Windows.Forms.Label
    Friend WithEvents Member As System.Windows.Forms.Label
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
    Friend WithEvents GroupName As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Public WithEvents cmbReportNM As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Private WithEvents LabelEx2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents grpCommon As System.Windows.Forms.GroupBox
    Friend WithEvents pnlOrder1 As System.Windows.Forms.Panel
    Friend WithEvents rdoOrder1Desc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdoOrder1Asc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Private WithEvents LabelEx3 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Public WithEvents cmbColumn1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents pnlOrder6 As System.Windows.Forms.Panel
    Friend WithEvents rdoOrder6Desc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdoOrder6Asc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Private WithEvents LabelEx12 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Public WithEvents cmbColumn6 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents pnlOrder5 As System.Windows.Forms.Panel
    Friend WithEvents rdoOrder5Desc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdoOrder5Asc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Private WithEvents LabelEx11 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Public WithEvents cmbColumn5 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents pnlOrder4 As System.Windows.Forms.Panel
    Friend WithEvents rdoOrder4Desc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdoOrder4Asc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Private WithEvents LabelEx10 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Public WithEvents cmbColumn4 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents pnlOrder3 As System.Windows.Forms.Panel
    Friend WithEvents rdoOrder3Desc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdoOrder3Asc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Private WithEvents LabelEx9 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Public WithEvents cmbColumn3 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents pnlOrder2 As System.Windows.Forms.Panel
    Friend WithEvents rdoOrder2Desc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdoOrder2Asc As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Private WithEvents LabelEx8 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Public WithEvents cmbColumn2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Private WithEvents LabelEx7 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents LabelEx6 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents LabelEx4 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents chkHAITEN_CD As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkSHIWAKE_NO As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkOKYAKUSAMA_KANRI_NO As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkTSUISEKI_NO As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkGOIRAI_KOKYAKU_NM As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkHASSOU_YMD As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkTOROKU_YMD As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkKOSHIN_YMD As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkHOREI_SBT As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Friend WithEvents chkPRINT_NO As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Public WithEvents grpPickingList As System.Windows.Forms.GroupBox
    Friend WithEvents PrinterSelectPanel As System.Windows.Forms.Panel
    Friend WithEvents chkChangePrintEnabled As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Private WithEvents LabelEx5 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbTrayName As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbPrinterName As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Private WithEvents LabelEx13 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Private WithEvents LabelEx14 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
End Class
