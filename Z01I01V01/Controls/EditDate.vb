Namespace Controls

    ''' <summary>日付入力。数字と "/" を受け付け、8桁の数字はフォーカスが外れる時に yyyy/MM/dd にする。</summary>
    Public Class EditDate
        Inherits EditText

        Public Property DateFormat As NH_DateTimeFormat

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            Dim c = e.KeyChar
            ' Control characters such as Backspace pass through. Char.IsDigit accepts any Unicode
            ' decimal digit, not only 0 through 9. Filtering happens before the base call, so
            ' EditText's own space check still runs.
            If Not (Char.IsControl(c) OrElse Char.IsDigit(c) OrElse c = "/"c) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            Dim day As Date
            ' Only text that is exactly eight digits forming a real calendar day is converted.
            ' Text that already has slashes, or digits that make an impossible day, is left as
            ' typed.
            If Date.TryParseExact(Text, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, day) Then
                ' The invariant culture keeps "/" as a literal separator whatever the current
                ' culture is.
                Text = day.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
            End If
            ' Text is formatted before the base call, so Leave handlers see the yyyy/MM/dd form
            ' and EditText then restores BgColor.
            MyBase.OnLeave(e)
        End Sub

    End Class

End Namespace
