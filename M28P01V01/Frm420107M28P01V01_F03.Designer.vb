Partial Class Frm420107M28P01V01_F03
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    Friend WithEvents tbbIncreaseVertSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDecreaseVertSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRemoveVertSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCenterHoriz As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCenterVert As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbViewGrid As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbReorderGroups As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbEditScript As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine9 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbBold As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbItalic As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbUnderline As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine10 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignLeft As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCenter As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignRight As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbJustify As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine11 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbBullets As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDecreaseIndent As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbIncreaseIndent As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmbFonts As System.Windows.Forms.ComboBox
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShohinNum As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem

End Class
