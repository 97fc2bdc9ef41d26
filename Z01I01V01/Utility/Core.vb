Imports System.IO

Namespace Utility

    ''' <summary>
    ''' 共通処理（Null置換、ファイル操作）
    ''' </summary>
    Public Module Core

        ''' <summary>Null（Nothing / DBNull）なら既定値、それ以外は文字列にして返す。</summary>
        Public Function ReplaceNullValueAsString(value As Object, defaultValue As String) As String
            ' Only Nothing and DBNull get the default. An empty string is returned as it is.
            If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
            Return value.ToString()
        End Function

        Public Function ReplaceNullValueAsInteger(value As Object, defaultValue As Integer) As Integer
            ' Parsing goes through Decimal with Float style and invariant culture, so " 12.0 " and
            ' "1e3" are accepted but "1,000" throws. CInt rounds half to even: "2.5" gives 2 and
            ' "3.5" gives 4. Text that is empty after trimming gives the default.
            Dim text = ReplaceNullValueAsString(value, String.Empty).Trim()
            If text = String.Empty Then Return defaultValue
            Return CInt(Decimal.Parse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture))
        End Function

        Public Function ReplaceNullValueAsLong(value As Object, defaultValue As Long) As Long
            Dim text = ReplaceNullValueAsString(value, String.Empty).Trim()
            If text = String.Empty Then Return defaultValue
            ' Same as the Integer version: CLng rounds half to even, and values outside the Long
            ' range throw OverflowException.
            Return CLng(Decimal.Parse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture))
        End Function

        Public Function ReplaceNullValueAsDouble(value As Object, defaultValue As Double) As Double
            Dim text = ReplaceNullValueAsString(value, String.Empty).Trim()
            If text = String.Empty Then Return defaultValue
            ' Parsed straight as Double with invariant culture, so the decimal separator is always
            ' '.'.
            Return Double.Parse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Function IsNullOrWhiteSpace(value As String) As Boolean
            Return String.IsNullOrWhiteSpace(value)
        End Function

        ''' <summary>
        ''' 税込み金額 amount に含まれる消費税（税率 rate ％）。端数は calcKbn が "1" なら切り上げ、"2" なら四捨五入、ほかは切り捨て。
        ''' </summary>
        Public Function In_Tax_Calc(amount As Long, rate As Decimal, calcKbn As String) As Decimal
            ' The tax contained in a tax-included amount is amount × rate / (100 + rate). Example:
            ' 1000 at rate 8 gives 74.07…; kind "1" returns 75, and "2" and any other kind return
            ' 74. calcKbn must not be Nothing, because Trim is called on it.
            Dim tax = amount * rate / (100D + rate)
            Select Case calcKbn.Trim()
                Case "1" : Return Math.Ceiling(tax)
                ' Halves go away from zero: 2.5 becomes 3, not 2.
                Case "2" : Return Math.Round(tax, MidpointRounding.AwayFromZero)
                ' Floor moves negative amounts further down: -74.07 becomes -75.
                Case Else : Return Math.Floor(tax)
            End Select
        End Function

        ''' <summary>ファイルがあれば削除する（読取専用も外して削除）。</summary>
        Public Sub DeleteFile(path As String)
            If Not File.Exists(path) Then Return
            ' File.Delete fails on read-only files, so the attributes are reset first.
            File.SetAttributes(path, FileAttributes.Normal)
            File.Delete(path)
        End Sub

        Public Sub DeleteFile(file As FileInfo)
            ' Delegates to the path overload, so the same existence check and read-only handling
            ' apply.
            DeleteFile(file.FullName)
        End Sub

        ''' <summary>ファイルを上書きコピーする（コピー先フォルダがなければ作る）。</summary>
        Public Sub CopyFile(source As String, destination As String)
            ' For a bare file name, the folder part is empty and no folder is created.
            Dim folder = Path.GetDirectoryName(destination)
            If folder <> String.Empty AndAlso Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            ' An existing destination file is overwritten.
            File.Copy(source, destination, True)
        End Sub

        Public Sub DeleteDirectory(path As String, recursive As Boolean)
            ' A missing directory is ignored. Deleting a non-empty directory without recursive
            ' throws.
            If Directory.Exists(path) Then Directory.Delete(path, recursive)
        End Sub

    End Module

End Namespace
