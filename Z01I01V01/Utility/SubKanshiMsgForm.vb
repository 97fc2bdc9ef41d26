Namespace Utility

    ''' <summary>
    ''' 処理の実行監視。ExecuteExists は、このプログラムで時間のかかる処理が実行中であることを表す（重複起動の確認に使う）。
    ''' </summary>
    Public NotInheritable Class SubKanshiMsgForm

        ''' <summary>
        ''' Only the shared flag, so the class is never instantiated. The flag starts False until
        ''' callers set it.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>処理を実行中なら True</summary>
        Public Shared Property ExecuteExists As Boolean

    End Class

End Namespace
