' Modal dialog for choosing simple ("1") or detailed ("2") edit mode for one selected row. The
' constructor reads the row's current edit kind and its name, and InitializeForm uses them to
' preselect a radio button. The OK handler turns the checked button into a code and asks for
' confirmation when that code differs from the existing one. showSubDialog hands the chosen code
' back through its ByRef argument.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Public Class Frm420107M28P01V01_S02
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

#Region "インスタンス変数"
    ''' <summary>編集区分</summary>
    Dim _editKbn As String = String.Empty
    ''' <summary>編集区分名称</summary>
    Dim _editKbnNm As String = String.Empty
    ''' <summary>選択行データ</summary>
    Dim _selectRowData As DataRow = Nothing
#End Region

    Private fnc As Fnc420107M28P01V01 = Nothing

    Private retFormKbn As String = String.Empty

#Region "コンストラクタ"
    Public Sub New(ByVal argSelectRow As DataRow)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _selectRowData = argSelectRow
        ' The row must contain the edit_kbn and edit_kbn_nm columns, or this indexer throws before
        ' the form is usable.
        Me._editKbn = argSelectRow("edit_kbn").ToString()
        Me._editKbnNm = argSelectRow("edit_kbn_nm").ToString()
    End Sub
#End Region

#Region "初期処理"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        fnc = New Fnc420107M28P01V01()
    End Sub

    ''' <summary>
    ''' 画面初期化
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()
        '画面クリア処理
        ClearControlsValue()

        '前回の編集区分
        If jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.MemberDic.LblLyoutrFncUtlPbyFlg.Equals("0") Then
            '送り状編集機能利用フラグがOFFの場合
            rdoComplexEdit.Enabled = False
            ' When the flag is "0", detailed editing is disabled and simple is forced, whatever
            ' the row's edit kind is; a kind other than "1" or "2" leaves the radios as the clear
            ' left them.
            rdoSimpleEdit.Checked = True
        ElseIf Me._editKbn = "1" Then
            '簡易編集時
            rdoSimpleEdit.Checked = True
        ElseIf Me._editKbn = "2" Then
            '詳細編集時
            rdoComplexEdit.Checked = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' 編集モード選択ダイアログ表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Function showSubDialog(ByRef argFormKbn As String) As DialogResult
        '選択された編集区分を返却
        Me.ShowDialog()
        ' retFormKbn stays empty if OK never ran, so callers should check the returned
        ' DialogResult before using it.
        argFormKbn = retFormKbn
        Return Me.DialogResult
    End Function

    '===========================================================================
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            If rdoSimpleEdit.Checked = True Then
                retFormKbn = "1"
            ElseIf rdoComplexEdit.Checked = True Then
                retFormKbn = "2"
            End If

            ' Confirmation appears only for an existing mode that changes; e.g. kind "1" with
            ' detailed checked gives "2" and prompts. Cancel is the default button, and choosing
            ' it exits without setting DialogResult, so the dialog stays open.
            If Not Me._editKbn.Equals("0") AndAlso Not retFormKbn.Equals(Me._editKbn) Then
                Dim msgCd As String = "I0742010213"
                Dim param() As String = {_editKbnNm, ControlChars.NewLine}
                If MessageBox.Show(MessageManger.GetMessage(msgCd, param), _
                                   "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ' エラーログを出力する
            WriteErrLog.WriteErrLog(ex, False)
            Throw ex
        End Try

    End Sub

    '===========================================================================
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' retFormKbn may still hold a code from an OK click whose confirmation was cancelled, so
        ' this result tells the caller to ignore it.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
