Namespace Controls

    ''' <summary>
    ''' 数値入力。数字（AllowMinus なら "-"、DecPlaces が 1 以上なら "."）だけを受け付け、
    ''' フォーカスが外れる時に DecMinValue～DecMaxValue に収める。
    ''' </summary>
    Public Class EditNumber
        Inherits EditText

        Public Property AllowMinus As Boolean
        ''' <summary>
        ''' By default the clamp range is the whole Long range, so only rounding applies.
        ''' </summary>
        Public Property DecMaxValue As Long = Long.MaxValue
        Public Property DecMinValue As Long = Long.MinValue
        Public Property DecPlaces As Integer
        ''' <summary>符号を表示するか</summary>
        Public Property Sign As Boolean

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            Dim c = e.KeyChar
            ' Only ASCII digits are accepted here. "-" and "." are allowed anywhere and any number
            ' of times, and OnLeave decides whether the result is a number.
            If Not (Char.IsControl(c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse (AllowMinus AndAlso c = "-"c) OrElse (DecPlaces > 0 AndAlso c = "."c)) Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            Dim number As Decimal
            ' Parsing uses the current culture. Text that does not parse, such as "1-2", is left
            ' unchanged.
            If Decimal.TryParse(Text, number) Then
                ' The number is clamped first and then rounded with Decimal's default to-even
                ' midpoint rule. With a range of 0 to 100 and DecPlaces 1, "123.45" becomes "100"
                ' and "12.25" becomes "12.2".
                Text = Math.Round(Math.Min(Math.Max(number, DecMinValue), DecMaxValue), DecPlaces).ToString()
            End If
            MyBase.OnLeave(e)
        End Sub

    End Class

End Namespace
