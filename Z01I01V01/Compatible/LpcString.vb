Namespace Compatible

    ''' <summary>
    ''' エンコーディングのバイト数で扱う文字列。UTF-16 では BaseRequest.LpcLength と同じく表示幅で数える
    ''' （半角 1・全角 2・BOM 0、サロゲートの組で 2）。
    ''' </summary>
    Public Class LpcString

        Private ReadOnly m_Value As String
        Private ReadOnly m_Encoding As Text.Encoding

        ''' <summary>
        ''' The value is never Nothing, because a Nothing argument is stored as an empty string;
        ''' that lets substringB and Width iterate without a null check.
        ''' </summary>
        Public Sub New(value As String, encoding As Text.Encoding)
            m_Value = If(value, String.Empty)
            m_Encoding = encoding
        End Sub

        ''' <summary>バイト位置 startIndex から length バイト分の文字列（文字の途中では切らず、その文字は含めない）</summary>
        Public Function substringB(startIndex As Integer, length As Integer) As String
            ' Each character is measured with Width, and position accumulates the widths.
            ' Characters that start before startIndex are skipped. The loop stops at the first
            ' character whose end would pass startIndex + length. In UTF-16, "aあb" has widths 1, 2
            ' and 1: substringB(0, 2) gives "a", and substringB(2, 2) gives "b", because "あ"
            ' starts at 1.
            Dim result As New Text.StringBuilder
            Dim position = 0
            For Each c In m_Value
                Dim size = Width(c)
                If position >= startIndex Then
                    If position + size > startIndex + length Then Exit For
                    result.Append(c)
                End If
                position += size
            Next
            Return result.ToString()
        End Function

        Private Function Width(c As Char) As Integer
            ' For any encoding other than UTF-16, the width is the encoded byte count of that
            ' single character.
            If Not TypeOf m_Encoding Is Text.UnicodeEncoding Then Return m_Encoding.GetByteCount(c.ToString())
            Select Case Convert.ToInt32(c)
                ' Both byte-order marks and low surrogates count 0. A high surrogate falls to Case
                ' Else and counts 2, so a surrogate pair totals 2.
                Case &HFEFF, &HFFFE, &HDC00 To &HDFFF
                    Return 0
                ' Only these code ranges count 1. Everything else counts 2, including tab, other
                ' control characters below 32, and 126.
                Case 32 To 125, 8254, 65377 To 65439
                    Return 1
                Case Else
                    Return 2
            End Select
        End Function

    End Class

End Namespace
