' Stand-in for Byd.Connection.DBHelper (an outside data-access library that can't be had):
' null-safe readers of DataRow values.
Namespace Byd.Connection

    Public NotInheritable Class DBHelper

        Public Shared Function GetString(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return String.Empty
            Return value.ToString()
        End Function

        Public Shared Function GetInt(value As Object) As Integer
            Dim text = GetString(value).Trim()
            If text = String.Empty Then Return 0
            Return CInt(Decimal.Parse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture))
        End Function

        Public Shared Function GetDecimal(value As Object) As Decimal
            Dim text = GetString(value).Trim()
            If text = String.Empty Then Return 0D
            Return Decimal.Parse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Shared Function GetDateTime(value As Object) As Date
            If TypeOf value Is Date Then Return CDate(value)
            Dim text = GetString(value).Trim()
            If text = String.Empty Then Return Date.MinValue
            Return Date.Parse(text)
        End Function

    End Class

End Namespace
