Partial Class Frm420107M28P01V01_F03
    Inherits Z01I01V01.Forms.BaseSubForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm420107M28P01V01_F03))
        Me.ImgLayout = New System.Windows.Forms.ImageList(Me.components)
        Me.Imgtoolbox = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgReport = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuPrintPreview = New System.Windows.Forms.MenuItem
        Me.mnuSaveLayout = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuAdd = New System.Windows.Forms.MenuItem
        Me.mnuShohinNum = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuPageSetup = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.pnlBody = New System.Windows.Forms.Panel
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Designer1 = New DataDynamics.ActiveReports.Design.Designer
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.ReportExplorer1 = New DataDynamics.ActiveReports.Design.ReportExplorer
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid
        Me.pnlLToolBox = New System.Windows.Forms.Panel
        Me.arToolbox = New DataDynamics.ActiveReports.Design.Toolbox.Toolbox
        Me.pnlFontBar = New System.Windows.Forms.Panel
        Me.tlbReport = New System.Windows.Forms.ToolBar
        Me.tbbLine8 = New System.Windows.Forms.ToolBarButton
        Me.tbbViewGrid = New System.Windows.Forms.ToolBarButton
        Me.tbbReorderGroups = New System.Windows.Forms.ToolBarButton
        Me.tbbEditScript = New System.Windows.Forms.ToolBarButton
        Me.tbbLine9 = New System.Windows.Forms.ToolBarButton
        Me.tbbBold = New System.Windows.Forms.ToolBarButton
        Me.tbbItalic = New System.Windows.Forms.ToolBarButton
        Me.tbbUnderline = New System.Windows.Forms.ToolBarButton
        Me.tbbLine10 = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignLeft = New System.Windows.Forms.ToolBarButton
        Me.tbbCenter = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignRight = New System.Windows.Forms.ToolBarButton
        Me.tbbJustify = New System.Windows.Forms.ToolBarButton
        Me.tbbLine11 = New System.Windows.Forms.ToolBarButton
        Me.tbbBullets = New System.Windows.Forms.ToolBarButton
        Me.tbbDecreaseIndent = New System.Windows.Forms.ToolBarButton
        Me.tbbIncreaseIndent = New System.Windows.Forms.ToolBarButton
        Me.cmbFontSize = New System.Windows.Forms.ComboBox
        Me.cmbFonts = New System.Windows.Forms.ComboBox
        Me.cmbClassName = New System.Windows.Forms.ComboBox
        Me.tlbLayout = New System.Windows.Forms.ToolBar
        Me.tbbAligntoGrid = New System.Windows.Forms.ToolBarButton
        Me.tbbLine1 = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignLefts = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignCenters = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignRights = New System.Windows.Forms.ToolBarButton
        Me.tbbLine2 = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignTops = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignMiddles = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignBottoms = New System.Windows.Forms.ToolBarButton
        Me.tbbLine3 = New System.Windows.Forms.ToolBarButton
        Me.tbbMakeSameWidth = New System.Windows.Forms.ToolBarButton
        Me.tbbSizeToGrid = New System.Windows.Forms.ToolBarButton
        Me.tbbMakeSameHeight = New System.Windows.Forms.ToolBarButton
        Me.tbbMakeSameSize = New System.Windows.Forms.ToolBarButton
        Me.tbbLine4 = New System.Windows.Forms.ToolBarButton
        Me.tbbMakeHorizSpaceEqual = New System.Windows.Forms.ToolBarButton
        Me.tbbIncreaseHorizSpace = New System.Windows.Forms.ToolBarButton
        Me.tbbDecreaseHorizSpace = New System.Windows.Forms.ToolBarButton
        Me.tbbRemoveHorizSpace = New System.Windows.Forms.ToolBarButton
        Me.tbbLine5 = New System.Windows.Forms.ToolBarButton
        Me.tbbMakeVertSpaceEqual = New System.Windows.Forms.ToolBarButton
        Me.tbbIncreaseVertSpace = New System.Windows.Forms.ToolBarButton
        Me.tbbDecreaseVertSpace = New System.Windows.Forms.ToolBarButton
        Me.tbbRemoveVertSpace = New System.Windows.Forms.ToolBarButton
        Me.tbbLine6 = New System.Windows.Forms.ToolBarButton
        Me.tbbCenterHoriz = New System.Windows.Forms.ToolBarButton
        Me.tbbCenterVert = New System.Windows.Forms.ToolBarButton
        Me.tbbLine7 = New System.Windows.Forms.ToolBarButton
        Me.tbbBringToFront = New System.Windows.Forms.ToolBarButton
        Me.tbbSendToBack = New System.Windows.Forms.ToolBarButton
        Me.pnlUserInfo = New System.Windows.Forms.Panel
        Me.lblUserNM = New System.Windows.Forms.Label
        Me.lblMemberID = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblPGNM = New System.Windows.Forms.Label
        Me.pnlBody.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnlLToolBox.SuspendLayout()
        CType(Me.arToolbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFontBar.SuspendLayout()
        Me.pnlUserInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImgLayout
        '
        Me.ImgLayout.ImageStream = CType(resources.GetObject("ImgLayout.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLayout.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLayout.Images.SetKeyName(0, "")
        Me.ImgLayout.Images.SetKeyName(1, "")
        Me.ImgLayout.Images.SetKeyName(2, "")
        Me.ImgLayout.Images.SetKeyName(3, "")
        Me.ImgLayout.Images.SetKeyName(4, "")
        Me.ImgLayout.Images.SetKeyName(5, "")
        Me.ImgLayout.Images.SetKeyName(6, "")
        Me.ImgLayout.Images.SetKeyName(7, "")
        Me.ImgLayout.Images.SetKeyName(8, "")
        Me.ImgLayout.Images.SetKeyName(9, "")
        Me.ImgLayout.Images.SetKeyName(10, "")
        Me.ImgLayout.Images.SetKeyName(11, "")
        Me.ImgLayout.Images.SetKeyName(12, "")
        Me.ImgLayout.Images.SetKeyName(13, "")
        Me.ImgLayout.Images.SetKeyName(14, "")
        Me.ImgLayout.Images.SetKeyName(15, "")
        Me.ImgLayout.Images.SetKeyName(16, "")
        Me.ImgLayout.Images.SetKeyName(17, "")
        Me.ImgLayout.Images.SetKeyName(18, "")
        Me.ImgLayout.Images.SetKeyName(19, "")
        Me.ImgLayout.Images.SetKeyName(20, "")
        Me.ImgLayout.Images.SetKeyName(21, "")
        Me.ImgLayout.Images.SetKeyName(22, "")
        '
        'Imgtoolbox
        '
        Me.Imgtoolbox.ImageStream = CType(resources.GetObject("Imgtoolbox.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imgtoolbox.TransparentColor = System.Drawing.Color.Transparent
        Me.Imgtoolbox.Images.SetKeyName(0, "")
        Me.Imgtoolbox.Images.SetKeyName(1, "")
        Me.Imgtoolbox.Images.SetKeyName(2, "")
        Me.Imgtoolbox.Images.SetKeyName(3, "")
        Me.Imgtoolbox.Images.SetKeyName(4, "")
        Me.Imgtoolbox.Images.SetKeyName(5, "")
        Me.Imgtoolbox.Images.SetKeyName(6, "")
        Me.Imgtoolbox.Images.SetKeyName(7, "")
        Me.Imgtoolbox.Images.SetKeyName(8, "")
        Me.Imgtoolbox.Images.SetKeyName(9, "")
        Me.Imgtoolbox.Images.SetKeyName(10, "")
        '
        'ImgReport
        '
        Me.ImgReport.ImageStream = CType(resources.GetObject("ImgReport.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgReport.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgReport.Images.SetKeyName(0, "")
        Me.ImgReport.Images.SetKeyName(1, "")
        Me.ImgReport.Images.SetKeyName(2, "")
        Me.ImgReport.Images.SetKeyName(3, "")
        Me.ImgReport.Images.SetKeyName(4, "")
        Me.ImgReport.Images.SetKeyName(5, "")
        Me.ImgReport.Images.SetKeyName(6, "")
        Me.ImgReport.Images.SetKeyName(7, "")
        Me.ImgReport.Images.SetKeyName(8, "")
        Me.ImgReport.Images.SetKeyName(9, "")
        Me.ImgReport.Images.SetKeyName(10, "")
        Me.ImgReport.Images.SetKeyName(11, "")
        Me.ImgReport.Images.SetKeyName(12, "")
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem2})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrintPreview, Me.mnuSaveLayout, Me.MenuItem7, Me.mnuAdd, Me.mnuShohinNum, Me.MenuItem10, Me.mnuPageSetup, Me.MenuItem3, Me.mnuExit})
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuPrintPreview
        '
        Me.mnuPrintPreview.Index = 0
        Me.mnuPrintPreview.Text = "レポートのプレビュー(&P)"
        '
        'mnuSaveLayout
        '
        Me.mnuSaveLayout.Index = 1
        Me.mnuSaveLayout.Text = "レイアウトの保存(&S)"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'mnuAdd
        '
        Me.mnuAdd.Index = 3
        Me.mnuAdd.Text = "項目追加"
        '
        'mnuShohinNum
        '
        Me.mnuShohinNum.Index = 4
        Me.mnuShohinNum.Text = "品名の数変更"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 5
        Me.MenuItem10.Text = "-"
        '
        'mnuPageSetup
        '
        Me.mnuPageSetup.Index = 6
        Me.mnuPageSetup.Text = "レポートの設定"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 7
        Me.MenuItem3.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 8
        Me.mnuExit.Text = "終了(&X)"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem6})
        Me.MenuItem2.Text = "編集(&E)"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.Text = "元に戻す   Ctrl+Z"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "やり直し    Ctrl+Y"
        '
        'pnlBody
        '
        Me.pnlBody.Controls.Add(Me.Splitter3)
        Me.pnlBody.Controls.Add(Me.Splitter1)
        Me.pnlBody.Controls.Add(Me.Designer1)
        Me.pnlBody.Controls.Add(Me.pnlRight)
        Me.pnlBody.Controls.Add(Me.pnlLToolBox)
        Me.pnlBody.Controls.Add(Me.pnlFontBar)
        Me.pnlBody.Controls.Add(Me.tlbLayout)
        Me.pnlBody.Location = New System.Drawing.Point(0, 98)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(1014, 571)
        Me.pnlBody.TabIndex = 8
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(104, 51)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(3, 520)
        Me.Splitter3.TabIndex = 8
        Me.Splitter3.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(867, 51)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 520)
        Me.Splitter1.TabIndex = 7
        Me.Splitter1.TabStop = False
        '
        'Designer1
        '
        Me.Designer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Designer1.IsDirty = False
        Me.Designer1.Location = New System.Drawing.Point(104, 51)
        Me.Designer1.LockControls = False
        Me.Designer1.Name = "Designer1"
        Me.Designer1.PropertyGrid = Nothing
        Me.Designer1.ReportTabsVisible = False
        Me.Designer1.ShowDataSourceIcon = True
        Me.Designer1.Size = New System.Drawing.Size(766, 520)
        Me.Designer1.TabIndex = 5
        Me.Designer1.Toolbox = Nothing
        Me.Designer1.ToolBoxItem = Nothing
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.Panel5)
        Me.pnlRight.Controls.Add(Me.Splitter2)
        Me.pnlRight.Controls.Add(Me.Panel4)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRight.Location = New System.Drawing.Point(870, 51)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(144, 520)
        Me.pnlRight.TabIndex = 3
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.ReportExplorer1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(144, 310)
        Me.Panel5.TabIndex = 2
        '
        'ReportExplorer1
        '
        Me.ReportExplorer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportExplorer1.FieldsVisible = False
        Me.ReportExplorer1.Location = New System.Drawing.Point(0, 0)
        Me.ReportExplorer1.Name = "ReportExplorer1"
        Me.ReportExplorer1.ReportDesigner = Me.Designer1
        Me.ReportExplorer1.Size = New System.Drawing.Size(144, 310)
        Me.ReportExplorer1.TabIndex = 0
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 310)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(144, 3)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PropertyGrid1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 313)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(144, 207)
        Me.Panel4.TabIndex = 0
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.PropertyGrid1.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(144, 207)
        Me.PropertyGrid1.TabIndex = 0
        '
        'pnlLToolBox
        '
        Me.pnlLToolBox.Controls.Add(Me.arToolbox)
        Me.pnlLToolBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLToolBox.Location = New System.Drawing.Point(0, 51)
        Me.pnlLToolBox.Name = "pnlLToolBox"
        Me.pnlLToolBox.Size = New System.Drawing.Size(104, 520)
        Me.pnlLToolBox.TabIndex = 2
        '
        'arToolbox
        '
        Me.arToolbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.arToolbox.Location = New System.Drawing.Point(0, 0)
        Me.arToolbox.Name = "arToolbox"
        Me.arToolbox.Size = New System.Drawing.Size(104, 520)
        Me.arToolbox.TabIndex = 2
        '
        'pnlFontBar
        '
        Me.pnlFontBar.Controls.Add(Me.tlbReport)
        Me.pnlFontBar.Controls.Add(Me.cmbFontSize)
        Me.pnlFontBar.Controls.Add(Me.cmbFonts)
        Me.pnlFontBar.Controls.Add(Me.cmbClassName)
        Me.pnlFontBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFontBar.Location = New System.Drawing.Point(0, 28)
        Me.pnlFontBar.Name = "pnlFontBar"
        Me.pnlFontBar.Size = New System.Drawing.Size(1014, 23)
        Me.pnlFontBar.TabIndex = 6
        '
        'tlbReport
        '
        Me.tlbReport.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbReport.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbLine8, Me.tbbViewGrid, Me.tbbReorderGroups, Me.tbbEditScript, Me.tbbLine9, Me.tbbBold, Me.tbbItalic, Me.tbbUnderline, Me.tbbLine10, Me.tbbAlignLeft, Me.tbbCenter, Me.tbbAlignRight, Me.tbbJustify, Me.tbbLine11, Me.tbbBullets, Me.tbbDecreaseIndent, Me.tbbIncreaseIndent})
        Me.tlbReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlbReport.DropDownArrows = True
        Me.tlbReport.ImageList = Me.ImgReport
        Me.tlbReport.Location = New System.Drawing.Point(363, 0)
        Me.tlbReport.Name = "tlbReport"
        Me.tlbReport.ShowToolTips = True
        Me.tlbReport.Size = New System.Drawing.Size(651, 28)
        Me.tlbReport.TabIndex = 3
        '
        'tbbLine8
        '
        Me.tbbLine8.Name = "tbbLine8"
        Me.tbbLine8.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbViewGrid
        '
        Me.tbbViewGrid.ImageIndex = 12
        Me.tbbViewGrid.Name = "tbbViewGrid"
        Me.tbbViewGrid.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbViewGrid.Tag = "ViewGrid"
        Me.tbbViewGrid.ToolTipText = "グリッドの表示"
        '
        'tbbReorderGroups
        '
        Me.tbbReorderGroups.ImageIndex = 11
        Me.tbbReorderGroups.Name = "tbbReorderGroups"
        Me.tbbReorderGroups.Tag = "ReorderGroups"
        Me.tbbReorderGroups.ToolTipText = "グループ順"
        '
        'tbbEditScript
        '
        Me.tbbEditScript.ImageIndex = 10
        Me.tbbEditScript.Name = "tbbEditScript"
        Me.tbbEditScript.Tag = "EditScript"
        Me.tbbEditScript.ToolTipText = "スクリプトの表示"
        '
        'tbbLine9
        '
        Me.tbbLine9.Name = "tbbLine9"
        Me.tbbLine9.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbBold
        '
        Me.tbbBold.ImageIndex = 0
        Me.tbbBold.Name = "tbbBold"
        Me.tbbBold.Tag = "Bold"
        Me.tbbBold.ToolTipText = "太字"
        '
        'tbbItalic
        '
        Me.tbbItalic.ImageIndex = 1
        Me.tbbItalic.Name = "tbbItalic"
        Me.tbbItalic.Tag = "Italic"
        Me.tbbItalic.ToolTipText = "斜体"
        '
        'tbbUnderline
        '
        Me.tbbUnderline.ImageIndex = 2
        Me.tbbUnderline.Name = "tbbUnderline"
        Me.tbbUnderline.Tag = "Underline"
        Me.tbbUnderline.ToolTipText = "下線"
        '
        'tbbLine10
        '
        Me.tbbLine10.Name = "tbbLine10"
        Me.tbbLine10.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAlignLeft
        '
        Me.tbbAlignLeft.ImageIndex = 6
        Me.tbbAlignLeft.Name = "tbbAlignLeft"
        Me.tbbAlignLeft.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbAlignLeft.Tag = "AlignLeft"
        Me.tbbAlignLeft.ToolTipText = "左揃え"
        '
        'tbbCenter
        '
        Me.tbbCenter.ImageIndex = 7
        Me.tbbCenter.Name = "tbbCenter"
        Me.tbbCenter.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbCenter.Tag = "Center"
        Me.tbbCenter.ToolTipText = "中央揃え"
        '
        'tbbAlignRight
        '
        Me.tbbAlignRight.ImageIndex = 8
        Me.tbbAlignRight.Name = "tbbAlignRight"
        Me.tbbAlignRight.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbAlignRight.Tag = "AlignRight"
        Me.tbbAlignRight.ToolTipText = "右揃え"
        '
        'tbbJustify
        '
        Me.tbbJustify.ImageIndex = 9
        Me.tbbJustify.Name = "tbbJustify"
        Me.tbbJustify.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbJustify.Tag = "Justify"
        Me.tbbJustify.ToolTipText = "両端揃え"
        '
        'tbbLine11
        '
        Me.tbbLine11.Name = "tbbLine11"
        Me.tbbLine11.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbBullets
        '
        Me.tbbBullets.ImageIndex = 5
        Me.tbbBullets.Name = "tbbBullets"
        Me.tbbBullets.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbBullets.Tag = "Bullets"
        Me.tbbBullets.ToolTipText = "箇条書き"
        '
        'tbbDecreaseIndent
        '
        Me.tbbDecreaseIndent.ImageIndex = 4
        Me.tbbDecreaseIndent.Name = "tbbDecreaseIndent"
        Me.tbbDecreaseIndent.Tag = "DecreaseIndent"
        Me.tbbDecreaseIndent.ToolTipText = "インデント解除"
        '
        'tbbIncreaseIndent
        '
        Me.tbbIncreaseIndent.ImageIndex = 3
        Me.tbbIncreaseIndent.Name = "tbbIncreaseIndent"
        Me.tbbIncreaseIndent.Tag = "IncreaseIndent"
        Me.tbbIncreaseIndent.ToolTipText = "インデント"
        '
        'cmbFontSize
        '
        Me.cmbFontSize.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontSize.Location = New System.Drawing.Point(242, 0)
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(121, 20)
        Me.cmbFontSize.TabIndex = 2
        '
        'cmbFonts
        '
        Me.cmbFonts.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFonts.Location = New System.Drawing.Point(121, 0)
        Me.cmbFonts.Name = "cmbFonts"
        Me.cmbFonts.Size = New System.Drawing.Size(121, 20)
        Me.cmbFonts.TabIndex = 1
        '
        'cmbClassName
        '
        Me.cmbClassName.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbClassName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClassName.Location = New System.Drawing.Point(0, 0)
        Me.cmbClassName.Name = "cmbClassName"
        Me.cmbClassName.Size = New System.Drawing.Size(121, 20)
        Me.cmbClassName.TabIndex = 0
        '
        'tlbLayout
        '
        Me.tlbLayout.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbLayout.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbAligntoGrid, Me.tbbLine1, Me.tbbAlignLefts, Me.tbbAlignCenters, Me.tbbAlignRights, Me.tbbLine2, Me.tbbAlignTops, Me.tbbAlignMiddles, Me.tbbAlignBottoms, Me.tbbLine3, Me.tbbMakeSameWidth, Me.tbbSizeToGrid, Me.tbbMakeSameHeight, Me.tbbMakeSameSize, Me.tbbLine4, Me.tbbMakeHorizSpaceEqual, Me.tbbIncreaseHorizSpace, Me.tbbDecreaseHorizSpace, Me.tbbRemoveHorizSpace, Me.tbbLine5, Me.tbbMakeVertSpaceEqual, Me.tbbIncreaseVertSpace, Me.tbbDecreaseVertSpace, Me.tbbRemoveVertSpace, Me.tbbLine6, Me.tbbCenterHoriz, Me.tbbCenterVert, Me.tbbLine7, Me.tbbBringToFront, Me.tbbSendToBack})
        Me.tlbLayout.DropDownArrows = True
        Me.tlbLayout.ImageList = Me.ImgLayout
        Me.tlbLayout.Location = New System.Drawing.Point(0, 0)
        Me.tlbLayout.Name = "tlbLayout"
        Me.tlbLayout.ShowToolTips = True
        Me.tlbLayout.Size = New System.Drawing.Size(1014, 28)
        Me.tlbLayout.TabIndex = 0
        '
        'tbbAligntoGrid
        '
        Me.tbbAligntoGrid.ImageIndex = 0
        Me.tbbAligntoGrid.Name = "tbbAligntoGrid"
        Me.tbbAligntoGrid.Tag = "AligntoGrid"
        Me.tbbAligntoGrid.ToolTipText = "グリッドに合わせて整列"
        '
        'tbbLine1
        '
        Me.tbbLine1.Name = "tbbLine1"
        Me.tbbLine1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAlignLefts
        '
        Me.tbbAlignLefts.ImageIndex = 1
        Me.tbbAlignLefts.Name = "tbbAlignLefts"
        Me.tbbAlignLefts.Tag = "AlignLefts"
        Me.tbbAlignLefts.ToolTipText = "左揃え"
        '
        'tbbAlignCenters
        '
        Me.tbbAlignCenters.ImageIndex = 2
        Me.tbbAlignCenters.Name = "tbbAlignCenters"
        Me.tbbAlignCenters.Tag = "AlignCenters"
        Me.tbbAlignCenters.ToolTipText = "上下中央整列"
        '
        'tbbAlignRights
        '
        Me.tbbAlignRights.ImageIndex = 3
        Me.tbbAlignRights.Name = "tbbAlignRights"
        Me.tbbAlignRights.Tag = "AlignRights"
        Me.tbbAlignRights.ToolTipText = "右揃え"
        '
        'tbbLine2
        '
        Me.tbbLine2.Name = "tbbLine2"
        Me.tbbLine2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAlignTops
        '
        Me.tbbAlignTops.ImageIndex = 4
        Me.tbbAlignTops.Name = "tbbAlignTops"
        Me.tbbAlignTops.Tag = "AlignTops"
        Me.tbbAlignTops.ToolTipText = "上揃え"
        '
        'tbbAlignMiddles
        '
        Me.tbbAlignMiddles.ImageIndex = 5
        Me.tbbAlignMiddles.Name = "tbbAlignMiddles"
        Me.tbbAlignMiddles.Tag = "AlignMiddles"
        Me.tbbAlignMiddles.ToolTipText = "左右中央整列"
        '
        'tbbAlignBottoms
        '
        Me.tbbAlignBottoms.ImageIndex = 6
        Me.tbbAlignBottoms.Name = "tbbAlignBottoms"
        Me.tbbAlignBottoms.Tag = "AlignBottoms"
        Me.tbbAlignBottoms.ToolTipText = "下揃え"
        '
        'tbbLine3
        '
        Me.tbbLine3.Name = "tbbLine3"
        Me.tbbLine3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbMakeSameWidth
        '
        Me.tbbMakeSameWidth.ImageIndex = 7
        Me.tbbMakeSameWidth.Name = "tbbMakeSameWidth"
        Me.tbbMakeSameWidth.Tag = "MakeSameWidth"
        Me.tbbMakeSameWidth.ToolTipText = "幅を揃える"
        '
        'tbbSizeToGrid
        '
        Me.tbbSizeToGrid.ImageIndex = 8
        Me.tbbSizeToGrid.Name = "tbbSizeToGrid"
        Me.tbbSizeToGrid.Tag = "SizeToGrid"
        Me.tbbSizeToGrid.ToolTipText = "グリッドのサイズに揃える"
        '
        'tbbMakeSameHeight
        '
        Me.tbbMakeSameHeight.ImageIndex = 9
        Me.tbbMakeSameHeight.Name = "tbbMakeSameHeight"
        Me.tbbMakeSameHeight.Tag = "MakeSameHeight"
        Me.tbbMakeSameHeight.ToolTipText = "高さを揃える"
        '
        'tbbMakeSameSize
        '
        Me.tbbMakeSameSize.ImageIndex = 10
        Me.tbbMakeSameSize.Name = "tbbMakeSameSize"
        Me.tbbMakeSameSize.Tag = "MakeSameSize"
        Me.tbbMakeSameSize.ToolTipText = "同じサイズに揃える"
        '
        'tbbLine4
        '
        Me.tbbLine4.Name = "tbbLine4"
        Me.tbbLine4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbMakeHorizSpaceEqual
        '
        Me.tbbMakeHorizSpaceEqual.ImageIndex = 11
        Me.tbbMakeHorizSpaceEqual.Name = "tbbMakeHorizSpaceEqual"
        Me.tbbMakeHorizSpaceEqual.Tag = "MakeHorizSpaceEqual"
        Me.tbbMakeHorizSpaceEqual.ToolTipText = "左右の間隔を均等にする"
        '
        'tbbIncreaseHorizSpace
        '
        Me.tbbIncreaseHorizSpace.ImageIndex = 12
        Me.tbbIncreaseHorizSpace.Name = "tbbIncreaseHorizSpace"
        Me.tbbIncreaseHorizSpace.Tag = "IncreaseHorizSpace"
        Me.tbbIncreaseHorizSpace.ToolTipText = "左右の間隔を広くする"
        '
        'tbbDecreaseHorizSpace
        '
        Me.tbbDecreaseHorizSpace.ImageIndex = 13
        Me.tbbDecreaseHorizSpace.Name = "tbbDecreaseHorizSpace"
        Me.tbbDecreaseHorizSpace.Tag = "DecreaseHorizSpace"
        Me.tbbDecreaseHorizSpace.ToolTipText = "左右の間隔を狭くする"
        '
        'tbbRemoveHorizSpace
        '
        Me.tbbRemoveHorizSpace.ImageIndex = 14
        Me.tbbRemoveHorizSpace.Name = "tbbRemoveHorizSpace"
        Me.tbbRemoveHorizSpace.Tag = "RemoveHorizSpace"
        Me.tbbRemoveHorizSpace.ToolTipText = "左右の間隔を削除する"
        '
        'tbbLine5
        '
        Me.tbbLine5.Name = "tbbLine5"
        Me.tbbLine5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbMakeVertSpaceEqual
        '
        Me.tbbMakeVertSpaceEqual.ImageIndex = 15
        Me.tbbMakeVertSpaceEqual.Name = "tbbMakeVertSpaceEqual"
        Me.tbbMakeVertSpaceEqual.Tag = "MakeVertSpaceEqual"
        Me.tbbMakeVertSpaceEqual.ToolTipText = "上下の間隔を均等にする"
        '
        'tbbIncreaseVertSpace
        '
        Me.tbbIncreaseVertSpace.ImageIndex = 16
        Me.tbbIncreaseVertSpace.Name = "tbbIncreaseVertSpace"
        Me.tbbIncreaseVertSpace.Tag = "IncreaseVertSpace"
        Me.tbbIncreaseVertSpace.ToolTipText = "上下の間隔を広げる"
        '
        'tbbDecreaseVertSpace
        '
        Me.tbbDecreaseVertSpace.ImageIndex = 17
        Me.tbbDecreaseVertSpace.Name = "tbbDecreaseVertSpace"
        Me.tbbDecreaseVertSpace.Tag = "DecreaseVertSpace"
        Me.tbbDecreaseVertSpace.ToolTipText = "上下の間隔を狭くする"
        '
        'tbbRemoveVertSpace
        '
        Me.tbbRemoveVertSpace.ImageIndex = 18
        Me.tbbRemoveVertSpace.Name = "tbbRemoveVertSpace"
        Me.tbbRemoveVertSpace.Tag = "RemoveVertSpace"
        Me.tbbRemoveVertSpace.ToolTipText = "上下の間隔を削除する"
        '
        'tbbLine6
        '
        Me.tbbLine6.Name = "tbbLine6"
        Me.tbbLine6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbCenterHoriz
        '
        Me.tbbCenterHoriz.ImageIndex = 19
        Me.tbbCenterHoriz.Name = "tbbCenterHoriz"
        Me.tbbCenterHoriz.Tag = "CenterHoriz"
        Me.tbbCenterHoriz.ToolTipText = "左右中央揃え"
        '
        'tbbCenterVert
        '
        Me.tbbCenterVert.ImageIndex = 20
        Me.tbbCenterVert.Name = "tbbCenterVert"
        Me.tbbCenterVert.Tag = "CenterVert"
        Me.tbbCenterVert.ToolTipText = "上下中央揃え"
        '
        'tbbLine7
        '
        Me.tbbLine7.Name = "tbbLine7"
        Me.tbbLine7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbBringToFront
        '
        Me.tbbBringToFront.ImageIndex = 21
        Me.tbbBringToFront.Name = "tbbBringToFront"
        Me.tbbBringToFront.Tag = "BringToFront"
        Me.tbbBringToFront.ToolTipText = "最前面へ移動"
        '
        'tbbSendToBack
        '
        Me.tbbSendToBack.ImageIndex = 22
        Me.tbbSendToBack.Name = "tbbSendToBack"
        Me.tbbSendToBack.Tag = "SendToBack"
        Me.tbbSendToBack.ToolTipText = "最背面へ移動"
        '
        'pnlUserInfo
        '
        Me.pnlUserInfo.Controls.Add(Me.lblUserNM)
        Me.pnlUserInfo.Controls.Add(Me.lblMemberID)
        Me.pnlUserInfo.Controls.Add(Me.lblGroup)
        Me.pnlUserInfo.Controls.Add(Me.lblPGNM)
        Me.pnlUserInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUserInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlUserInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlUserInfo.Name = "pnlUserInfo"
        Me.pnlUserInfo.Size = New System.Drawing.Size(1014, 98)
        Me.pnlUserInfo.TabIndex = 7
        '
        'lblUserNM
        '
        Me.lblUserNM.AutoSize = True
        Me.lblUserNM.Location = New System.Drawing.Point(1, 76)
        Me.lblUserNM.Name = "lblUserNM"
        Me.lblUserNM.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblUserNM.Size = New System.Drawing.Size(54, 15)
        Me.lblUserNM.TabIndex = 80
        Me.lblUserNM.Text = "ユーザー："
        '
        'lblMemberID
        '
        Me.lblMemberID.AutoSize = True
        Me.lblMemberID.Location = New System.Drawing.Point(2, 35)
        Me.lblMemberID.Name = "lblMemberID"
        Me.lblMemberID.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblMemberID.Size = New System.Drawing.Size(49, 15)
        Me.lblMemberID.TabIndex = 79
        Me.lblMemberID.Text = "会員ID："
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(1, 56)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblGroup.Size = New System.Drawing.Size(52, 15)
        Me.lblGroup.TabIndex = 78
        Me.lblGroup.Text = "グループ："
        '
        'lblPGNM
        '
        Me.lblPGNM.AutoSize = True
        Me.lblPGNM.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPGNM.Location = New System.Drawing.Point(3, 4)
        Me.lblPGNM.Name = "lblPGNM"
        Me.lblPGNM.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblPGNM.Size = New System.Drawing.Size(153, 24)
        Me.lblPGNM.TabIndex = 77
        Me.lblPGNM.Text = "顧客データ照会"
        '
        'Frm420107M28P01V01_F03
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(1014, 647)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlUserInfo)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "Frm420107M28P01V01_F03"
        Me.Text = "送り状レイアウト変更"
        Me.pnlBody.ResumeLayout(False)
        Me.pnlBody.PerformLayout()
        Me.pnlRight.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.pnlLToolBox.ResumeLayout(False)
        CType(Me.arToolbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFontBar.ResumeLayout(False)
        Me.pnlFontBar.PerformLayout()
        Me.pnlUserInfo.ResumeLayout(False)
        Me.pnlUserInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
