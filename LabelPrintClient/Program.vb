Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z02I01V01

''' <summary>
''' 起動処理。第1引数のプログラムIDが示す画面・処理を、残りの引数を渡して開く。
''' </summary>
Public Module Program

    ''' <summary>プログラムID → 起動処理（残りの引数を受け取り、終了コードを返す）</summary>
    Friend ReadOnly Programs As New Dictionary(Of String, Func(Of String(), Integer)) From {
        {"420107M29P01V01", Function(a) ShowForm(OpenOptionForm(a))},
        {"Z02I01V01", Function(a) If(IsSuccess(RunCenterService(a)), 0, 1)},
        {"420107S07P01V01", Function(a) ShowForm(OpenMailSettingsForm(a))},
        {"420107H06P01V01", Function(a) ShowForm(OpenConsolidationForm(a))},
        {"420107I01P01V01", Function(a) ShowForm(OpenReportPrintForm(a))},
        {"420107M28P01V01", Function(a) ShowDialogForm(OpenLayoutEditor(a))}
    }

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for its dialogs. The returned value is the
    ''' exit code: 2 for bad usage, 1 when start-up fails, otherwise whatever the chosen launcher
    ''' returns.
    ''' </summary>
    <STAThread>
    Public Function Main(args As String()) As Integer
        ' The first argument must match a key of Programs exactly. Usage errors get code 2 so they
        ' stay distinct from the code 1 used for runtime failures.
        If args.Length = 0 OrElse Not Programs.ContainsKey(args(0)) Then
            Console.Error.WriteLine("使い方: LabelPrintClient.exe PROGRAM_ID [引数…]")
            Console.Error.WriteLine("PROGRAM_ID: " & String.Join(", ", Programs.Keys))
            Return 2
        End If
        ' Launchers read login and center values from SystemContext, so initialization has to
        ' succeed before any of them runs.
        If Not SystemContext.Initialize() Then
            Console.Error.WriteLine(SystemContext.ErrorMessage)
            Return 1
        End If
        ' Both settings have to be applied before the first window is created.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' The program ID is dropped before the call. For example, "Z02I01V01 MasterDownload" hands
        ' the launcher {"MasterDownload"}.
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

    ''' <summary>
    ''' 集約処理（引数：起動画面モード 0 事前設計一覧・1 事前設計作成連携一覧・2 出荷処理一覧、管理番号…）。一覧画面と同じく、
    ''' 選んだ管理番号をこの端末の作業テーブル（処理ID 420107H06P01V01）に置いてから開く。
    ''' </summary>
    Public Function OpenConsolidationForm(args As String()) As Form
        ' Each argument after the mode becomes one row of the single column value01. The rows are
        ' saved before the form is constructed, so the form finds them. An empty list is still
        ' written.
        Dim work As New DataTable()
        work.Columns.Add("value01")
        For Each kanriNo In args.Skip(1)
            work.Rows.Add(kanriNo)
        Next
        Entity.T070WrkTblFwdDat.UpdateT070WrkTblFwdDat(work, Consolidation.ConsolidationForm.FORM_ID)
        ' Example: args {"2","A1","A2"} save A1 and A2 and open mode 2. With no arguments the mode
        ' is 0. A mode that is not numeric makes CInt throw.
        Return New Consolidation.ConsolidationForm(Consolidation.ConsolidationForm.FORM_ID, If(args.Length > 0, CInt(args(0)), 0))
    End Function

    ''' <summary>帳票印刷（引数は起動元のプログラムIDと印刷する出荷の管理番号）</summary>
    Public Function OpenReportPrintForm(args As String()) As Form
        ' The management numbers start at args(1), and the caller ID is args(0), or empty when
        ' there are no arguments.
        Return New DeliveryLabels.ReportPrintForm(args.Skip(1).ToList(), If(args.Length > 0, args(0), String.Empty))
    End Function

    ''' <summary>
    ''' 送り状レイアウト変更（送り状一覧の代わり）: 送り状 args(0)（コピーは「送り状#コピー番号」）の今のレイアウトの行で、
    ''' args(1) が edit なら編集モードを聞いて（S02）簡易設定（F02）か詳細設定（F03）、copy なら名称入力（S01）、
    ''' restore なら復帰ファイル選択（S03）を作る。送り状がない・モードを選ばなかったときは Nothing。
    ''' </summary>
    Public Function OpenLayoutEditor(args As String()) As Form
        ' The row lookup runs only when at least two arguments exist, so args(1) below always
        ' exists.
        Dim row = If(args.Length < 2, Nothing, Z01I01V01.Entity.T070SepDefLdgShtMstHer.GetListRow(args(0)))
        If row Is Nothing Then Return Nothing
        Select Case args(1)
            Case "edit"
                Dim formKbn As String = String.Empty
                ' The dialog returns the chosen mode through formKbn. Anything other than OK gives
                ' Nothing, which ShowDialogForm turns into exit code 1.
                If New M28P01V01.Frm420107M28P01V01_S02(row).showSubDialog(formKbn) <> DialogResult.OK Then Return Nothing
                ' Only "1" picks the simple settings form. Every other value falls through to the
                ' detailed one.
                If formKbn = "1" Then Return New M28P01V01.Frm420107M28P01V01_F02(row)
                ' 詳細設定の作業フォルダ（Windows にはいつもある「テンプレート」）
                IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Templates))
                Return New M28P01V01.Frm420107M28P01V01_F03(row)
            Case "copy"
                Return New M28P01V01.Frm420107M28P01V01_S01(row)
            Case "restore"
                Return New M28P01V01.Frm420107M28P01V01_S03(row)
        End Select
        ' An unrecognized mode word also gives Nothing, and so exit code 1.
        Return Nothing
    End Function

    ''' <summary>画面をモーダルで開き、閉じられるまで待つ（開く時に No で閉じた詳細設定は、レイアウトファイルがない）。</summary>
    Private Function ShowDialogForm(form As Form) As Integer
        ' A form that is Nothing or already disposed cannot be shown, so failure is reported
        ' without opening anything.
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
        ' Runs a message loop until the form closes. Exit code 0 follows however it was closed.
        Application.Run(form)
        Return 0
    End Function

    ''' <summary>
    ''' センター連携 Z02I01V01：CenterServiceAction の Shared の入口 args(0) を実行し、返した内容を表示して返す。
    ''' DataAccess の引数には共有の接続を渡し（マスタ・クライアントの取得と反映を除き、その処理を一つのトランザクションで
    ''' 行い、正常なら確定）、ExecuteFlg には残りの引数で名指しした項目を True にして渡す。送信データ（sendData）は
    ''' メニューと同じく先にバージョン確認をして得る（MasterDownload・TableUpdate はマスタ、ClientSetupDownload は
    ''' クライアント）。login_user_id はログインユーザー、ほかの文字列の引数は残りの引数を順に渡す。
    ''' ログイン時のセンター日時を使う入口（追跡状況・一括送金・サーバー問合せ）は、ログインと同じく先にユーザー一覧を送る。
    ''' </summary>
    Public Function RunCenterService(args As String()) As Object
        ' Only a public Shared method with exactly this name, compared case-sensitively,
        ' qualifies. Among overloads, the one with the fewest parameters is chosen.
        Dim action = If(args.Length > 0, args(0), String.Empty)
        Dim entry = GetType(CenterServiceAction).GetMethods(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static).
            Where(Function(m) m.Name = action).OrderBy(Function(m) m.GetParameters().Length).FirstOrDefault()
        If entry Is Nothing Then
            Dim message = "CenterServiceAction に入口 " & action & " がありません。"
            Console.Error.WriteLine(message)
            ' Returning a non-empty message makes IsSuccess false, so the caller exits with 1.
            Return message
        End If
        ' A non-empty string from LoginInfoSend is treated as an error message and ends the run.
        If SystemContext.centerSysDate = String.Empty AndAlso {"TsuisekiInfoStatus", "CollectSeisanInfo", "ServerToiawase"}.Contains(action) Then
            Dim login = CenterServiceAction.LoginInfoSend()
            If login <> String.Empty Then
                Console.WriteLine(login)
                Return login
            End If
        End If
        ' String and ExecuteFlg parameters consume this queue in parameter order. ExecuteFlg
        ' drains whatever remains, so later string parameters get empty strings.
        Dim rest As New Queue(Of String)(args.Skip(1))
        Dim access As DataAccess = Nothing
        Dim values As New List(Of Object)
        For Each p In entry.GetParameters()
            Dim type = If(p.ParameterType.IsByRef, p.ParameterType.GetElementType(), p.ParameterType)
            If type Is GetType(DataAccess) Then
                access = DataAccess.GetInstance()
                values.Add(access)
            ElseIf type Is GetType(CenterServiceAction.ExecuteFlg) Then
                Dim flags As New CenterServiceAction.ExecuteFlg()
                Do While rest.Count > 0
                    ' Each name must exactly match a property of ExecuteFlg. An unknown name finds
                    ' no property, and SetValue then throws.
                    GetType(CenterServiceAction.ExecuteFlg).GetProperty(rest.Dequeue()).SetValue(flags, True)
                Loop
                values.Add(flags)
            ElseIf type Is GetType(DataTable) AndAlso Not p.ParameterType.IsByRef Then
                Dim master As DataTable = Nothing, client As DataTable = Nothing, centerSysDate As String = String.Empty
                Dim message = CenterServiceAction.VersionCheck(master, client, centerSysDate)
                If message <> String.Empty Then
                    Console.WriteLine(message)
                    Return message
                End If
                values.Add(If(action = "ClientSetupDownload", client, master))
            ElseIf type Is GetType(String) Then
                ' ByRef strings start empty because they are outputs. A parameter named
                ' login_user_id takes the login user and leaves the queue untouched.
                values.Add(If(p.ParameterType.IsByRef, String.Empty, If(p.Name = "login_user_id", SystemContext.LoginUserID, If(rest.Count > 0, rest.Dequeue(), String.Empty))))
            Else
                ' Value types get their default instance, and reference types get Nothing.
                values.Add(If(type.IsValueType, Activator.CreateInstance(type), Nothing))
            End If
        Next
        ' A transaction is opened only when the entry takes a DataAccess and is not one of the
        ' three download or update actions.
        Dim ownTransaction = access IsNot Nothing AndAlso Not {"MasterDownload", "TableUpdate", "ClientSetupDownload"}.Contains(action)
        If ownTransaction Then access.BeginTransaction()
        Dim arguments = values.ToArray()
        Dim result As Object
        Try
            ' Invoke writes ByRef outputs back into arguments, which the loop below prints.
            result = entry.Invoke(Nothing, arguments)
        Catch ex As Reflection.TargetInvocationException
            If ownTransaction Then access.Rollback()
            ' The wrapper exception is dropped, so callers see the entry's own exception after the
            ' rollback.
            Throw ex.InnerException
        End Try
        Dim ok = IsSuccess(result)
        If ownTransaction Then
            If ok Then access.Commit() Else access.Rollback()
        End If
        ' Example: Nothing prints "(終了)", a successful String prints "正常終了", and False prints
        ' "False".
        Console.WriteLine(action & ": " & If(result Is Nothing, "(終了)", If(ok AndAlso TypeOf result Is String, "正常終了", result.ToString())))
        For i = 0 To arguments.Length - 1
            If entry.GetParameters()(i).ParameterType.IsByRef AndAlso arguments(i) IsNot Nothing Then
                Console.WriteLine(entry.GetParameters()(i).Name & ":")
                If TypeOf arguments(i) Is DataTable Then
                    ' Each row prints as column=value pairs joined by commas.
                    For Each row As DataRow In CType(arguments(i), DataTable).Rows
                        Console.WriteLine("  " & String.Join(", ", row.Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName & "=" & row(c).ToString())))
                    Next
                Else
                    Console.WriteLine("  " & arguments(i).ToString())
                End If
            End If
        Next
        Return result
    End Function

    Private Function IsSuccess(result As Object) As Boolean
        ' Only Nothing, an empty string or Boolean True count as success. False, a non-empty
        ' message or any other object is failure, which maps to exit code 1.
        Return result Is Nothing OrElse Object.Equals(result, String.Empty) OrElse Object.Equals(result, True)
    End Function

End Module
