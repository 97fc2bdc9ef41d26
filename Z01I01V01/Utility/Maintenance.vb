Namespace Utility

    ''' <summary>保守（マスタ更新）処理の区分</summary>
    Public NotInheritable Class Maintenance

        ''' <summary>
        ''' Holds only the enum, so it is never instantiated.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>マスタ更新の実行形態（回線区分と同じ値）</summary>
        Public Enum enmLineMode
            ''' <summary>利用者の画面操作中に行う（常時回線）</summary>
            foreground = 0
        End Enum

    End Class

End Namespace
