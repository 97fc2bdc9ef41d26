''' <summary>
''' 商品印字項目詳細設定画面
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm420107M28P01V01_F03
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These panels, the ActiveReports designer, report explorer, property grid and toolbox are
    ''' declared WithEvents, so Handles clauses anywhere in this partial class can attach to their
    ''' events, and Friend access lets other code in the same assembly reach them.
    ''' </summary>
    Friend WithEvents pnlLToolBox As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents Designer1 As DataDynamics.ActiveReports.Design.Designer
    Friend WithEvents pnlFontBar As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ReportExplorer1 As DataDynamics.ActiveReports.Design.ReportExplorer
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents Imgtoolbox As System.Windows.Forms.ImageList
    Friend WithEvents ImgLayout As System.Windows.Forms.ImageList
    Friend WithEvents ImgReport As System.Windows.Forms.ImageList
    ''' <summary>
    ''' MainMenu and MenuItem are the older Windows Forms menu types; the File menu declares items
    ''' for print preview, saving the layout and exiting.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintPreview As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveLayout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The font size and class name combo boxes are plain ComboBox controls, so any list of sizes
    ''' or names must be filled in at run time.
    ''' </summary>
    Friend WithEvents cmbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents cmbClassName As System.Windows.Forms.ComboBox
    Friend WithEvents tlbLayout As System.Windows.Forms.ToolBar
    Friend WithEvents tlbReport As System.Windows.Forms.ToolBar
    ''' <summary>
    ''' These toolbar buttons are named for layout commands such as aligning, sizing to the grid,
    ''' equal spacing and bringing to front or sending to back; the tbbLine buttons are Private
    ''' rather than Friend, so only code inside this class can reach them.
    ''' </summary>
    Friend WithEvents tbbAligntoGrid As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignLefts As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignCenters As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignRights As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignTops As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignMiddles As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignBottoms As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeSameWidth As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSizeToGrid As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeSameHeight As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeSameSize As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine4 As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine5 As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine6 As System.Windows.Forms.ToolBarButton
    Private WithEvents tbbLine7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbBringToFront As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSendToBack As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeHorizSpaceEqual As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbIncreaseHorizSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDecreaseHorizSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRemoveHorizSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeVertSpaceEqual As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' The user name, member ID, group and program name labels sit in their own panel, apart from
    ''' pnlBody.
    ''' </summary>
    Friend WithEvents pnlUserInfo As System.Windows.Forms.Panel
    Friend WithEvents lblUserNM As System.Windows.Forms.Label
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblPGNM As System.Windows.Forms.Label
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents arToolbox As DataDynamics.ActiveReports.Design.Toolbox.Toolbox
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter

#Region " Constants "
    ''' <summary>
    ''' フォームＩＤ
    ''' </summary>
    ''' <remarks></remarks>
    Public Const FORM_ID As String = "420107M28P01V01"
    ''' <summary>
    ''' フォーム名
    ''' </summary>
    ''' <remarks></remarks>
    Public Const FORM_NM As String = "送り状印字項目詳細設定"
#End Region

#Region " Member Variables "


    ' 子画面から画面起動するときの戻り先データ格納用クラス
    Private _selectRowData As DataRow

    ''' <summary>
    ''' Holding this as a field lets every method of the form share one Fnc420107M28P01V01 instance
    ''' instead of each creating its own.
    ''' </summary>
    Private fnc As Fnc420107M28P01V01

    ''' <summary>
    ''' データアクセスクラスのインスタンスを参照します。
    ''' </summary>
    Private m_DataAccess As Byd.Connection.DataAccess

    ''' <summary>
    ''' m_Member and the user, group, program name and form ID fields below are plain strings that
    ''' stay Nothing until something assigns them.
    ''' </summary>
    Private m_Member As String

    Private m_UserID As String
    Private m_GroupID As String
    Private m_ProgramName As String
    Private m_FormID As String
    '一時ファイルパス
    Private m_tmpFilePath As String

    '部品管理ファイルパス
    Private m_FilePath As String


    ' OptItem ムービングXMLデータ作成クラス
    Private OptItem As OptXmlItem

    ' ループ用
    Dim i As Integer

    ' ary() 用
    Dim cnt As Integer

    ' コントロールのタイプなど
    Dim ctl As String

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the base form's own cleanup is never skipped.
        Try
            ' The container is disposed only on an explicit Dispose call, where disposing is True,
            ' and only when one was created; when disposing is False the call comes from
            ' finalization, where other managed objects may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing on lets the base class apply the same rule, releasing managed
            ' resources only on an explicit Dispose call.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
