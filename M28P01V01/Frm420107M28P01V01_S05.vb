' Shows a modal grid editor bound to a DataTable from Fnc420107M28P01V01.InitS05DataTable and
' returns that table to the caller. The caller calls showSubDialog, which blocks until OK or
' Cancel sets DialogResult. A cell button in column 2 opens Frm420107M28P01V01_S06, and an OK
' there fills field_janm and field_nm. Picking from S06 and typing in column 2 both pass field_kbn
' through setFieldKbn.
Imports System.Data
Imports C1.Win.C1FlexGrid
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Exceptions
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>
''' Frm420107M28P01V01_S05 の概要の説明です
''' </summary>
Public Class Frm420107M28P01V01_S05
    Inherits LabelPrintClient.Z01I01V01.Forms.BaseSubForm

#Region "メンバー変数定義"
    ''' <summary>
    ''' Set only by btnOk_Click, so a fresh form that is cancelled returns Nothing.
    ''' </summary>
    Dim retDt As DataTable = Nothing
    Dim m_XmlFilePath As String = String.Empty
    ''' <summary>
    ''' Created in InitializeForm before InitializeGrid, which depends on it.
    ''' </summary>
    Dim fnc As Fnc420107M28P01V01 = Nothing
#End Region
#Region "コンストラクタ"
    Public Sub New(ByVal filePath As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_XmlFilePath = filePath
    End Sub
#End Region
#Region "プロパティ"
#End Region
#Region "メソッド"
    ''' <summary>
    ''' 自動生成されたコントロールを初期化します。
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        m_Controls.Add(frgGrid)
    End Sub

    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()
        'Function生成
        fnc = New Fnc420107M28P01V01()
        'グリッド初期化
        InitializeGrid()
    End Sub

    ''' <summary>
    ''' グリッドの初期設定
    ''' </summary>
    Private Sub InitializeGrid()
        'データグリッド設定
        Dim dt As DataTable = Nothing
        ' The grid is bound to this instance, so grid edits land in it and btnOk_Click returns it.
        dt = fnc.InitS05DataTable()
        'データには１行目から設定する
        frgGrid.DataSource = dt
        Dim comboColum As Column = Nothing
        comboColum = frgGrid.Cols("field_janm")
        ' In C1FlexGrid a ComboList of "|..." adds an ellipsis button to the cell and keeps it
        ' editable; pressing the button raises CellButtonClick.
        comboColum.ComboList = "|..."
    End Sub

    ''' <summary>
    ''' コール用サブ
    ''' </summary>
    Public Overloads Function showSubDialog(ByRef argRetDt As DataTable) As DialogResult
        ShowDialog()
        argRetDt = retDt
        Return DialogResult

    End Function

    ''' <summary>
    ''' 行クリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frgGrid_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles frgGrid.CellButtonClick
        ' Row 0 is the fixed header row, so only data rows are handled.
        If e.Row < 1 Then
            Exit Sub
        End If

        Select Case e.Col
            Case 2
                Using frm420107M28P01V01_S06 As New Frm420107M28P01V01_S06()
                Dim retRowS06 As T070MstDefInpOupDbs.retSubRow
                ' Only an OK from S06 changes the row.
                If frm420107M28P01V01_S06.showSubDialog(retRowS06) = Windows.Forms.DialogResult.OK Then
                    frgGrid.Rows(e.Row)("field_janm") = retRowS06.field_janm
                    frgGrid.Rows(e.Row)("field_nm") = retRowS06.field_nm
                    frgGrid.Rows(e.Row)("field_kbn") = setFieldKbn(frgGrid.Rows(e.Row)("field_kbn").ToString())
                End If
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' 入力内容変更後
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frgGrid_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles frgGrid.CellChanged
        If e.Row < 1 Then
            Exit Sub
        End If
        Select Case e.Col
            Case 2
                ' Typing in column 2 clears field_nm, which is otherwise set only by picking in
                ' S06.
                frgGrid.Rows(e.Row)("field_nm") = ""
                frgGrid.Rows(e.Row)("field_kbn") = setFieldKbn(frgGrid.Rows(e.Row)("field_kbn").ToString())
        End Select
    End Sub

    ''' <summary>
    ''' OKボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' Assigns the bound DataTable reference, so the caller gets the edited table itself.
        retDt = frgGrid.DataSource
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' 追加項目区分変換処理
    ''' </summary>
    ''' <param name="befFieldKbn">変換前</param>
    Private Function setFieldKbn(ByVal befFieldKbn As String) As String
        Dim rtnAftFieldKbn As String = String.Empty
        ' Maps "0" to "1" and "2" to "3", and passes any other value through, including "1", "3"
        ' and empty. A second call on the same cell changes nothing more: "0" becomes "1" and then
        ' stays "1".
        If befFieldKbn = "0" Then
            rtnAftFieldKbn = "1"
        ElseIf befFieldKbn = "2" Then
            rtnAftFieldKbn = "3"
        Else
            rtnAftFieldKbn = befFieldKbn
        End If
        Return rtnAftFieldKbn
    End Function

#End Region
#Region "サブルーチン"
#End Region
#Region "イベント"
#End Region
End Class
