' Lists rows from T070MstDefInpOupDbs.GetFieldJaNMDataShosai in a grid and lets the user pick one.
' showSubDialog blocks in ShowDialog until Select or Cancel sets DialogResult, then hands
' retSubRow to the caller. Select copies field_nm and field_janm from the highlighted row, and
' Cancel leaves retSubRow as it was initialized.
Imports System.Data
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>
''' Frm420107M28P01V01_S06 の概要の説明です
''' </summary>
Public Class Frm420107M28P01V01_S06
    Inherits LabelPrintClient.Z01I01V01.Forms.BaseSubForm
#Region "メンバー変数定義"
    ''' <summary>
    ''' Filled only by btnSelect_Click and returned through showSubDialog.
    ''' </summary>
    Dim retSubRow As T070MstDefInpOupDbs.retSubRow = Nothing
#End Region
#Region "コンストラクタ"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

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

        'データグリッド設定
        Dim primaryDt As DataTable = T070MstDefInpOupDbs.GetFieldJaNMDataShosai("2")
        'データには１行目から設定する
        Me.frgGrid.DataSource = primaryDt
    End Sub

    ''' <summary>
    ''' コール用サブ
    ''' </summary>
    Public Overloads Function showSubDialog(ByRef argRetRow As T070MstDefInpOupDbs.retSubRow) As DialogResult
        ' Blocks until a button sets DialogResult, so retSubRow is read only after the user's
        ' choice.
        ShowDialog()
        argRetRow = retSubRow
        Return DialogResult
    End Function

    ''' <summary>
    ''' 選択ボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click
        ' A RowSel below 1 means the header row is selected or nothing is; the error is shown and
        ' the dialog stays open.
        If Me.frgGrid.RowSel < 1 Then
            MessageBox.Show(MessageManger.GetMessage("E0742019009", New String() {"記事"}), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        '選択行を取得
        Dim retRow As DataRow = CType(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView).Row

        '項目名取得処理
        retSubRow.field_nm = Core.ReplaceNullValueAsString(retRow("field_nm"), "")
        retSubRow.field_janm = Core.ReplaceNullValueAsString(retRow("field_janm"), "")
        ' Closes the modal dialog so that showSubDialog returns OK, after both fields were copied
        ' from the row behind the selection's DataRowView.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' キャンセルボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

#End Region
#Region "サブルーチン"
#End Region
#Region "イベント"
#End Region


End Class
