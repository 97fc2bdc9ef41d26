Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>
''' 起動処理。第1引数のプログラムIDが示す画面・処理を、残りの引数を渡して開く。
''' </summary>
Public Module Program

    ''' <summary>プログラムID → 起動処理（残りの引数を受け取り、終了コードを返す）</summary>
    Friend ReadOnly Programs As New Dictionary(Of String, Func(Of String(), Integer)) From {
        {"420107M29P01V01", Function(a) ShowForm(OpenOptionForm(a))},
        {"420107S07P01V01", Function(a) ShowForm(OpenMailSettingsForm(a))}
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

    ''' <summary>メールソフト連携設定（ログイン中の会員・PC・ユーザーの設定）</summary>
    Public Function OpenMailSettingsForm(args As String()) As Form
        Return New MailSettings.MailSettingsForm(SystemContext.LoginGroupID, SystemContext.LoginUserID,
            SystemContext.LoginUserNM, SystemContext.ComMemberID, SystemContext.ComPcID)
    End Function

    ''' <summary>画面を開き、閉じられるまで待つ。</summary>
    Private Function ShowForm(form As Form) As Integer
        If form Is Nothing OrElse form.IsDisposed Then Return 1
        Application.Run(form)
        Return 0
    End Function

End Module
