Imports System.IO

Namespace Utility

    ''' <summary>
    ''' エラーログ出力（実行フォルダの Log\Error_yyyyMMdd.log に追記）。
    ''' </summary>
    Public NotInheritable Class WriteErrLog

        Private Sub New()
        End Sub

        ''' <param name="ex">例外</param>
        ''' <param name="isShowMessage">True なら利用者にもメッセージを表示する</param>
        Public Shared Sub WriteErrLog(ex As Exception, Optional isShowMessage As Boolean = False)
            ' A Nothing exception writes nothing and shows nothing.
            If ex Is Nothing Then Return
            ' ToString includes the exception type, message, stack trace and inner exceptions.
            LogFile.Append("Error", ex.ToString())
            ' The user sees only the message, and only after the log line is written.
            If isShowMessage Then MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

    End Class

    ''' <summary>
    ''' トレースログ出力（実行フォルダの Log\Trace_yyyyMMdd.log に追記）。
    ''' </summary>
    Public NotInheritable Class WriteTraceLog

        Private Sub New()
        End Sub

        Public Shared Sub WriteTraceLog(title As String, message As String)
            ' Title and message are written as one tab-separated line.
            LogFile.Append("Trace", title & vbTab & message)
        End Sub

    End Class

    Friend Module LogFile

        ''' <summary>
        ''' Serializes appends within this process so lines from different threads do not
        ''' interleave.
        ''' </summary>
        Private ReadOnly s_Lock As New Object

        Friend Sub Append(kind As String, text As String)
            Try
                ' Based on the application folder, not the current directory.
                Dim folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log")
                SyncLock s_Lock
                    ' CreateDirectory does nothing when the folder already exists.
                    Directory.CreateDirectory(folder)
                    ' One file per kind and day, by client clock. Each line is the timestamp, a
                    ' tab, then the text.
                    File.AppendAllText(Path.Combine(folder, kind & "_" & Date.Now.ToString("yyyyMMdd") & ".log"),
                                       Date.Now.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & text & Environment.NewLine)
                End SyncLock
            Catch ioEx As IOException
                ' ログが書けなくても業務処理は続ける
            End Try
        End Sub

    End Module

End Namespace
