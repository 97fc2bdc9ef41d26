Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Utility

    ''' <summary>
    ''' SQL文字列の組み立て補助。SystemContext.SysInfo.SQLType が 0 なら Access、それ以外は SQL Server の書き方。
    ''' </summary>
    Public NotInheritable Class SqlHelper

        ''' <summary>
        ''' Only shared members, so the class is never instantiated.
        ''' </summary>
        Private Sub New()
        End Sub

        Private Shared ReadOnly Property IsAccess As Boolean
            Get
                ' SQLType is read on every call, so each generated SQL follows the current
                ' setting.
                Return SystemContext.SysInfo.SQLType = 0
            End Get
        End Property

        ''' <summary>文字列リテラル（'…'、' は二重化）。Null は NULL。</summary>
        Public Shared Function GetSqlCharForString(value As Object) As String
            ' No trimming, so an empty string becomes '' rather than NULL.
            Return GetSqlCharForString(value, False, False)
        End Function

        ''' <summary>文字列リテラル。isTrim で前後の空白を除き、isEmptyNull で空文字も NULL にする。</summary>
        Public Shared Function GetSqlCharForString(value As Object, isTrim As Boolean, isEmptyNull As Boolean) As String
            ' The NULL keyword is returned without quotes.
            If value Is Nothing OrElse IsDBNull(value) Then Return "NULL"
            Dim text = value.ToString()
            If isTrim Then text = text.Trim()
            ' Emptiness is tested after the optional trim, so "  " with both flags set gives NULL.
            If isEmptyNull AndAlso text = String.Empty Then Return "NULL"
            ' Doubling quotes keeps the value inside the literal: O'Brien becomes 'O''Brien'.
            Return "'" & text.Replace("'", "''") & "'"
        End Function

        ''' <summary>数値リテラル。Null・空は NULL。</summary>
        Public Shared Function GetSqlCharForNumber(value As Object) As String
            Dim text = Core.ReplaceNullValueAsString(value, String.Empty).Trim()
            If text = String.Empty Then Return "NULL"
            ' Parsing and printing with invariant culture keeps '.' as the decimal point. "1e3"
            ' becomes 1000, text that is not a number throws, and the result is unquoted.
            Return Decimal.Parse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>日時リテラル 'yyyy/MM/dd HH:mm:ss'（withTime が False なら日付のみ）。Null・空は NULL。</summary>
        Public Shared Function GetSqlCharForDate(value As Object, Optional withTime As Boolean = True) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return "NULL"
            Dim dateValue As Date
            ' Date values are formatted directly. Anything else is parsed as text with invariant
            ' culture.
            If TypeOf value Is Date Then
                dateValue = CDate(value)
            Else
                Dim text = value.ToString().Trim()
                If text = String.Empty Then Return "NULL"
                dateValue = Date.Parse(text, Globalization.CultureInfo.InvariantCulture)
            End If
            ' Invariant culture keeps the '/' separator, which a culture-specific format could
            ' change. HH gives 24-hour time.
            Return "'" & dateValue.ToString(If(withTime, "yyyy/MM/dd HH:mm:ss", "yyyy/MM/dd"), Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>現在日時を表すSQL式。</summary>
        Public Shared Function ConvertSqlDate() As String
            ' Returns a SQL expression, so the time comes from the database's evaluation, not from
            ' a value formatted here.
            Return If(IsAccess, "Now()", "GETDATE()")
        End Function

        ''' <summary>本日の数値 yyyyMMdd（数値の列とは引用符なしで、文字の列とは引用符で囲んで比べる）。</summary>
        Public Shared Function ConvertSqlDataToLng() As String
            ' Eight digits from the client clock, returned without quotes.
            Return GetNowDate().ToString("yyyyMMdd")
        End Function

        ''' <summary>DataTable.Select 用に ' を二重化する。</summary>
        Public Shared Function ConvertSingleQuot(value As String) As String
            If value Is Nothing Then Return String.Empty
            ' Nothing becomes an empty string rather than a null.
            Return value.Replace("'", "''")
        End Function

        ''' <summary>式が Null のとき既定の式を返すSQL式。</summary>
        Public Shared Function NvlFunction(expression As String, defaultExpression As String) As String
            ' Access lacks two-argument ISNULL, so the IIF form repeats the expression text twice.
            If IsAccess Then Return "IIF(ISNULL(" & expression & "), " & defaultExpression & ", " & expression & ")"
            Return "ISNULL(" & expression & ", " & defaultExpression & ")"
        End Function

        Public Shared Function GetNowDate() As Date
            Return Date.Now
        End Function

        Public Shared Function GetNowDateTime() As DateTime
            Return DateTime.Now
        End Function

    End Class

End Namespace
