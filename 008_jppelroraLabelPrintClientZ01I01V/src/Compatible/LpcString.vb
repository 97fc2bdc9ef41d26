Namespace Compatible

    ''' <summary>エンコーディングのバイト数で扱う文字列</summary>
    Public Class LpcString

        Private ReadOnly m_Value As String
        Private ReadOnly m_Encoding As Text.Encoding

        Public Sub New(value As String, encoding As Text.Encoding)
            m_Value = If(value, String.Empty)
            m_Encoding = encoding
        End Sub

        ''' <summary>バイト位置 startIndex から length バイト分の文字列（文字の途中では切らず、その文字は含めない）</summary>
        Public Function substringB(startIndex As Integer, length As Integer) As String
            Dim result As New Text.StringBuilder
            Dim position = 0
            For Each c In m_Value
                Dim size = m_Encoding.GetByteCount(c.ToString())
                If position >= startIndex Then
                    If position + size > startIndex + length Then Exit For
                    result.Append(c)
                End If
                position += size
            Next
            Return result.ToString()
        End Function

    End Class

End Namespace
