Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>
''' 起動処理。第1引数のプログラムIDが示す画面・処理を、残りの引数を渡して開く。
''' </summary>
Public Module Program

    ''' <summary>プログラムID → 起動処理（残りの引数を受け取り、終了コードを返す）</summary>
    Friend ReadOnly Programs As New Dictionary(Of String, Func(Of String(), Integer)) From {
        {"420107M29P01V01", Function(a) ShowForm(OpenOptionForm(a))},
        {"420107M28P01V01", Function(a) ShowDialogForm(OpenLayoutEditor(a))}
    }

    <STAThread>
    Public Function Main(args As String()) As Integer
        If args.Length = 0 OrElse Not Programs.ContainsKey(args(0)) Then
            Console.Error.WriteLine("使い方: LabelPrintClient.exe PROGRAM_ID [引数…]")
            Console.Error.WriteLine("PROGRAM_ID: " & String.Join(", ", Programs.Keys))
            Return 2
        End If
        If Not SystemContext.Initialize() Then
            Console.Error.WriteLine(SystemContext.ErrorMessage)
            Return 1
        End If
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Return Programs(args(0))(args.Skip(1).ToArray())
    End Function

    ''' <summary>システム設定（引数に遷移元の画面IDがあれば集約条件設定のタブで開く）</summary>
    Public Function OpenOptionForm(args As String()) As Form
        If args.Length > 0 Then Return New M29P01V01.OptionForm(args(0))
        Return New M29P01V01.OptionForm()
    End Function

    ''' <summary>
    ''' 送り状レイアウト変更（送り状一覧の代わり）: 送り状 args(0)（コピーは「送り状#コピー番号」）の今のレイアウトの行で、
    ''' args(1) が edit なら編集モードを聞いて（S02）簡易設定（F02）か詳細設定（F03）、copy なら名称入力（S01）、
    ''' restore なら復帰ファイル選択（S03）を作る。送り状がない・モードを選ばなかったときは Nothing。
    ''' </summary>
    Public Function OpenLayoutEditor(args As String()) As Form
        Dim row = If(args.Length < 2, Nothing, Z01I01V01.Entity.T070SepDefLdgShtMstHer.GetListRow(args(0)))
        If row Is Nothing Then Return Nothing
        Select Case args(1)
            Case "edit"
                Dim formKbn As String = String.Empty
                If New M28P01V01.Frm420107M28P01V01_S02(row).showSubDialog(formKbn) <> DialogResult.OK Then Return Nothing
                If formKbn = "1" Then Return New M28P01V01.Frm420107M28P01V01_F02(row)
                ' 詳細設定の作業フォルダ（Windows にはいつもある「テンプレート」）
                IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Templates))
                Return New M28P01V01.Frm420107M28P01V01_F03(row)
            Case "copy"
                Return New M28P01V01.Frm420107M28P01V01_S01(row)
            Case "restore"
                Return New M28P01V01.Frm420107M28P01V01_S03(row)
        End Select
        Return Nothing
    End Function

    ''' <summary>画面をモーダルで開き、閉じられるまで待つ（開く時に No で閉じた詳細設定は、レイアウトファイルがない）。</summary>
    Private Function ShowDialogForm(form As Form) As Integer
        If form Is Nothing OrElse form.IsDisposed Then Return 1
        Try
            form.ShowDialog()
        Catch ex As Exception When form.IsDisposed AndAlso form.DialogResult = DialogResult.No
            Console.Error.WriteLine("レイアウトファイルがありません。")
            Return 1
        End Try
        Return 0
    End Function

    ''' <summary>画面を開き、閉じられるまで待つ。</summary>
    Private Function ShowForm(form As Form) As Integer
        If form Is Nothing OrElse form.IsDisposed Then Return 1
        Application.Run(form)
        Return 0
    End Function

End Module
