' Builds Access (Jet/ACE) SQL that copies CSV data into local tables, and rewrites CSV files into
' a quoted, typed form. Inside MasterReq, UpdateLrgLotPslNumNotPbnFlgSQL supplies a flag update on
' T021PostalCodeList, and WaitForFileReady polls until a file can be read and its size holds
' still. The nested cTBLSQL class takes parallel column arrays (names, types, not-null flags,
' empty flags, decimal lengths), where entry i describes the ith CSV field. SQL_CAHR_CHK turns
' each column's type and flags into a kind code. The INSERT builders and the CSV rewriter both use
' that code to decide null replacement, quoting and date formatting. SQL_CRE_CSV reads a file line
' by line, SQL_CRE_CSV_CNV splits each line into fields, and SQL_CRE_CSV_CNV_s formats and appends
' each field.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Environment

Partial Public Class MasterReq
    Inherits BaseRequest

#Region "ローカルテーブル・SQL関連"

    ''' <summary>
    ''' Builds a statement that sets LrgLotPslNumNotPbnFlg to '0' on every row whose PslNum ends in
    ''' 99, 8798 or 8797; for example 1230099 matches the first pattern and 1238796 matches none.
    ''' </summary>
    Private Function UpdateLrgLotPslNumNotPbnFlgSQL() As String
        Dim sb_Sql As New System.Text.StringBuilder
        sb_Sql.Append(" UPDATE T021PostalCodeList SET ")
        sb_Sql.Append(" LrgLotPslNumNotPbnFlg = '0' ")
        sb_Sql.Append(" WHERE ( ")
        sb_Sql.Append(" PslNum like '%99' OR ")
        sb_Sql.Append(" PslNum like '%8798' OR ")
        sb_Sql.Append(" PslNum like '%8797' )")

        Return sb_Sql.ToString
    End Function

    ''' <summary>
    ''' ファイル完全書き込み待機
    ''' </summary>
    ''' <param name="csvPath"></param>
    ''' <param name="timeoutMs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WaitForFileReady(ByVal csvPath As String, Optional ByVal timeoutMs As Integer = 10000) As Boolean
        ' Returns True only when two successful polls at least 200 ms apart see the same nonzero
        ' length, with the file openable for reading while others keep it open for writing;
        ' returns False once timeoutMs has passed. Example: polls reading 0, 512 and 512 bytes
        ' return True on the third poll.
        Dim sw = New Stopwatch()
        sw.Start()

        ' -1 can never equal a real length, so the first successful poll only records the size and
        ' a file is never reported ready on a single look.
        Dim lastSize As Long = -1

        Do
            If System.IO.File.Exists(csvPath) Then
                ' A sharing failure, or the file vanishing between checks, lands in the empty
                ' Catch and leaves lastSize unchanged, so the next good poll is compared with the
                ' last good one.
                Try
                    ' ファイルを一時的に開いて読み取り可能か確認
                    Using fs = New IO.FileStream(csvPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                        ' すぐに開放されるのでロックは一瞬
                    End Using

                    ' サイズ安定性を確認（ファイルサイズに変化がなければ完了とみなす）
                    Dim fi = New System.IO.FileInfo(csvPath)
                    Dim size = fi.Length
                    ' An empty file never counts as ready, even if it stays empty until the
                    ' timeout.
                    If size > 0 AndAlso size = lastSize Then
                        Return True
                    End If

                    lastSize = size
                Catch
                    ' ロック中ならスルー
                End Try
            End If

            ' The timeout is checked after each attempt, so even a timeoutMs of 0 makes one
            ' attempt; with the default 10000 and 200 ms sleeps that is roughly 50 polls.
            If sw.ElapsedMilliseconds >= timeoutMs Then
                Exit Do
            End If

            Threading.Thread.Sleep(200)
        Loop

        Return False
    End Function

    ''' <summary>
    ''' SQL出力クラス
    ''' </summary>
    ''' <remarks></remarks>
    Class cTBLSQL

        ''' <summary>
        ''' Always returns 0 and does no other work.
        ''' </summary>
        Function close() As Integer
            close = 0
        End Function


        ''' <summary>
        ''' Builds INSERT INTO s_Tbl_id SELECT from the CSV s_Csv_id in folder s_Csv_fold_id, read
        ''' through the Jet/ACE text driver with no header row and code page 65001 (UTF-8), so its
        ''' fields arrive as F1, F2 and so on. Returns 0 with the SQL in s_Sql, or -1 after a
        ''' message box, leaving s_Sql empty. All four arrays must hold at least i_Cor_max entries.
        ''' </summary>
        Public Function SQL_CRE(ByVal s_Tbl_id As String, ByVal s_Csv_id As String, ByVal s_Csv_fold_id As String, ByVal i_Cor_max As Integer, ByVal s_Cor_id() As String, ByVal s_Cor_type() As String, _
                                    ByVal s_Cor_notnull_kbn() As String, ByVal s_Cor_empty_kbn() As String, ByRef s_Sql As String) As Integer

            Dim i_RtnCode As Integer = 0        ' RC
            Dim sb_Sql As New Text.StringBuilder
            Dim i_cnt As Integer = 0            ' リスト内容数

            Try
                i_RtnCode = 0
                s_Sql = String.Empty
                sb_Sql.Length = 0

                sb_Sql.Append("INSERT INTO [" + s_Tbl_id.Trim + "]")
                sb_Sql.Append(" select")
                ' The outer select names each target column through the inner query's alias, which
                ' is the table name plus A, so the outer and inner column lists must keep the same
                ' order.
                For i_cnt = 0 To i_Cor_max - 1
                    If i_cnt > 0 Then
                        sb_Sql.Append(" ,")
                    End If
                    sb_Sql.Append(" [" + s_Tbl_id.Trim + "A].[" + s_Cor_id(i_cnt).Trim + "]")
                Next
                sb_Sql.Append(" FROM")
                sb_Sql.Append(" (")
                sb_Sql.Append(" (")
                sb_Sql.Append(" select")
                Dim i_chk As Integer = 0
                Dim s_col As String = ""
                For i_cnt = 0 To i_Cor_max - 1
                    If i_cnt > 0 Then
                        sb_Sql.Append(" ,")
                    End If
                    ' Column i is read from CSV field F(i+1); for example the third column (i_cnt
                    ' 2) takes F3.
                    s_col = "F" + (i_cnt + 1).ToString
                    ' 文字型有り
                    i_chk = SQL_CAHR_CHK(s_Cor_type(i_cnt).Trim, s_Cor_notnull_kbn(i_cnt).Trim, s_Cor_empty_kbn(i_cnt).Trim)
                    ' SysRegTsp and SysUdtTsp are filled with the insert time from now(), whatever
                    ' the CSV holds in that field.
                    If s_Cor_id(i_cnt).Trim = "SysRegTsp" Or s_Cor_id(i_cnt).Trim = "SysUdtTsp" Then
                        sb_Sql.Append(" now() AS [" + s_Cor_id(i_cnt).Trim + "]")
                    ElseIf i_chk = 2 Then
                        ' Kind 2 (not-null text that may be empty) turns a missing field into an
                        ' empty string.
                        sb_Sql.Append(" IIf(" + s_col + " IS NULL,'',")
                        sb_Sql.Append(s_col + ") AS [" + s_Cor_id(i_cnt).Trim + "]")
                    ElseIf i_chk = 3 Then
                        ' Kind 3 (not-null text that may not be empty) turns a missing field into
                        ' a single space instead.
                        sb_Sql.Append(" IIf(" + s_col + " IS NULL,' '," + s_col)
                        sb_Sql.Append(") AS [" + s_Cor_id(i_cnt).Trim + "]")
                    Else
                        ' Other kinds, including dates and nullable text, pass the field through,
                        ' so a missing value stays NULL.
                        sb_Sql.Append(" " + s_col + " AS [" + s_Cor_id(i_cnt).Trim + "]")                         'i_cnt列目はi_cnt+1列目にする
                    End If
                Next
                ' IN with a folder path and a TEXT connect string makes the folder act as a text
                ' database and the file name act as a table in it.
                sb_Sql.Append(" FROM [" + s_Csv_id.Trim + "] IN '" + s_Csv_fold_id.Trim + "' 'TEXT;HDR=NO;CharacterSet=65001'")
                sb_Sql.Append(" ) AS " + s_Tbl_id.Trim + "A")
                sb_Sql.Append(" )")

                s_Sql = sb_Sql.ToString

            Catch excpt As System.Exception
                MsgBox(excpt.Message, vbOKOnly, "例外発生")
                i_RtnCode = -1
                Exit Try

            Finally
            End Try

            SQL_CRE = i_RtnCode

        End Function

        ''' <summary>
        ''' Builds the same statement as SQL_CRE, but the inner select reads a table named s_Tbl_id
        ''' plus A instead of a CSV file. That table must already hold columns F1, F2 and so on.
        ''' s_Csv_id and s_Csv_fold_id are not used.
        ''' </summary>
        Public Function SQL_CRE_LNKTB(ByVal s_Tbl_id As String, ByVal s_Csv_id As String, ByVal s_Csv_fold_id As String, ByVal i_Cor_max As Integer, ByVal s_Cor_id() As String, ByVal s_Cor_type() As String, _
                                    ByVal s_Cor_notnull_kbn() As String, ByVal s_Cor_empty_kbn() As String, ByRef s_Sql As String) As Integer

            Dim i_RtnCode As Integer = 0        ' RC
            Dim sb_Sql As New Text.StringBuilder
            Dim i_cnt As Integer = 0            ' リスト内容数

            Try
                i_RtnCode = 0
                s_Sql = String.Empty
                sb_Sql.Length = 0

                sb_Sql.Append("INSERT INTO [" + s_Tbl_id.Trim + "]")
                sb_Sql.Append(" select")
                For i_cnt = 0 To i_Cor_max - 1
                    If i_cnt > 0 Then
                        sb_Sql.Append(" ,")
                    End If
                    sb_Sql.Append(" [" + s_Tbl_id.Trim + "A].[" + s_Cor_id(i_cnt).Trim + "]")
                Next
                sb_Sql.Append(" FROM")
                sb_Sql.Append(" (")
                sb_Sql.Append(" (")
                sb_Sql.Append(" select")
                Dim i_chk As Integer = 0
                Dim s_col As String = ""
                For i_cnt = 0 To i_Cor_max - 1
                    If i_cnt > 0 Then
                        sb_Sql.Append(" ,")
                    End If
                    s_col = "F" + (i_cnt + 1).ToString
                    ' 文字型有り
                    i_chk = SQL_CAHR_CHK(s_Cor_type(i_cnt).Trim, s_Cor_notnull_kbn(i_cnt).Trim, s_Cor_empty_kbn(i_cnt).Trim)
                    If s_Cor_id(i_cnt).Trim = "SysRegTsp" Or s_Cor_id(i_cnt).Trim = "SysUdtTsp" Then
                        sb_Sql.Append(" now() AS [" + s_Cor_id(i_cnt).Trim + "]")
                    ElseIf i_chk = 2 Then
                        sb_Sql.Append(" IIf(" + s_col + " IS NULL,'',")
                        sb_Sql.Append(s_col + ") AS [" + s_Cor_id(i_cnt).Trim + "]")
                    ElseIf i_chk = 3 Then
                        sb_Sql.Append(" IIf(" + s_col + " IS NULL,' '," + s_col)
                        sb_Sql.Append(") AS [" + s_Cor_id(i_cnt).Trim + "]")
                    Else
                        sb_Sql.Append(" " + s_col + " AS [" + s_Cor_id(i_cnt).Trim + "]")                         'i_cnt列目はi_cnt+1列目にする
                    End If
                Next
                sb_Sql.Append(" FROM [" + s_Tbl_id.Trim + "A] ")
                sb_Sql.Append(" ) AS " + s_Tbl_id.Trim + "A")
                sb_Sql.Append(" )")

                s_Sql = sb_Sql.ToString

            Catch excpt As System.Exception
                MsgBox(excpt.Message, vbOKOnly, "例外発生")
                i_RtnCode = -1
                Exit Try

            Finally
            End Try

            SQL_CRE_LNKTB = i_RtnCode

        End Function

        ''' <summary>
        ''' Returns a kind code: 0 for other types, 1 for nullable text, 2 for not-null text that
        ''' may be empty, 3 for not-null text that may not be empty, 6 for date types. Matching is
        ''' by case-insensitive prefix, so 'nvarchar(20)' and 'CHAR(5)' count as text and
        ''' 'datetime2' counts as a date. Not-null means s_Cor_notnull_kbn is '1'; empty allowed
        ''' means s_Cor_empty_kbn is '1'.
        ''' </summary>
        Private Function SQL_CAHR_CHK(ByVal s_Cor_type As String, ByVal s_Cor_notnull_kbn As String, ByVal s_Cor_empty_kbn As String) As Integer

            Dim Char_chk As String = ""     ' 文字チェック
            Dim i_RtnCode As Integer = 0     ' 文字有無

            Try
                i_RtnCode = 0
                '    char(  nchar(  varchar(  nvarchar(

                If s_Cor_type.Length >= 4 Then
                    Char_chk = s_Cor_type.Substring(0, 4).ToUpper
                    If Char_chk = "CHAR" Then
                        i_RtnCode = 1                 '   CHAR  
                    End If
                End If

                ' Each longer prefix is tested only while nothing has matched, and the Length
                ' guards keep Substring from throwing on short names such as 'int'.
                If (i_RtnCode = 0) And (s_Cor_type.Length >= 5) Then
                    Char_chk = s_Cor_type.Substring(0, 5).ToUpper
                    If Char_chk = "NCHAR" Then
                        i_RtnCode = 1                 '   NCHAR  
                    End If
                End If

                If (i_RtnCode = 0) And (s_Cor_type.Length >= 7) Then
                    Char_chk = s_Cor_type.Substring(0, 7).ToUpper
                    If Char_chk = "VARCHAR" Then
                        i_RtnCode = 1                 '   VARCHAR  
                    End If
                End If

                If (i_RtnCode = 0) And (s_Cor_type.Length >= 8) Then
                    Char_chk = s_Cor_type.Substring(0, 8).ToUpper
                    If Char_chk = "NVARCHAR" Then
                        i_RtnCode = 1                 '   NVARCHAR  
                    End If
                End If

                ' Example: type 'varchar(10)' with not-null '1' and empty '0' becomes 3; with
                ' empty '1' it stays 2; with not-null '0' it stays 1.
                If i_RtnCode > 0 Then
                    If s_Cor_notnull_kbn = "1" Then
                        i_RtnCode = 2                 ' not null
                        If s_Cor_empty_kbn <> "1" Then
                            i_RtnCode = 3             ' not null ＆ ""代替
                        End If
                    End If
                End If

                ' Date prefixes are tested only when the type is not text; 'TIMESTAM' is cut to
                ' eight letters so that 'timestamp' fits the eight-character test.
                If (i_RtnCode = 0) And (s_Cor_type.Length >= 8) Then
                    Char_chk = s_Cor_type.Substring(0, 8).ToUpper
                    If Char_chk = "TIMESTAM" Then
                        i_RtnCode = 6                 '   TIMESTAMP  
                    Else
                        If Char_chk = "DATETIME" Then
                            i_RtnCode = 6             '   DATETIME  
                        End If
                    End If
                End If

            Catch excpt As System.Exception
                MsgBox(excpt.Message, vbOKOnly, "例外発生")
                Exit Try

            Finally
            End Try

            Return i_RtnCode

        End Function

#End Region


#Region "CSV作成関連"

        ' CSV作成
        Public Function SQL_CRE_CSV(ByVal s_Csv_in_id As String, ByVal s_Csv_in_fold_id As String, ByVal s_Csv_out_id As String, ByVal s_Csv_out_fold_id As String, ByVal i_Cor_max As Integer, ByVal s_Cor_id() As String, ByVal s_Cor_type() As String, _
                                    ByVal s_Cor_notnull_kbn() As String, ByVal s_Cor_empty_kbn() As String, ByVal s_Cor_length_dec() As String) As Integer

            ' Rewrites s_Csv_in_fold_id\s_Csv_in_id into s_Csv_out_fold_id\s_Csv_out_id, replacing
            ' any existing output, with each field reformatted by column kind and decimal length.
            ' Returns 0, or -1 when a line fails or an I/O error occurs. Lines already written
            ' stay in the output file.
            Dim i_RtnCode As Integer = 0        ' RC
            Dim sr_csv As System.IO.StreamReader = Nothing
            Dim sw_csv As System.IO.StreamWriter = Nothing
            ' The output is written as UTF-8 without a byte order mark, matching the
            ' CharacterSet=65001 that SQL_CRE gives the text driver.
            Dim enc As New System.Text.UTF8Encoding(False)   ' CS=UTF8
            Dim s_InRec As String = ""
            Dim s_OtRec As String = ""
            ' Kinds are computed once per file. VB's upper bound gives the array i_Cor_max+1
            ' slots. This runs outside the Try, so an exception here goes to the caller instead of
            ' returning -1.
            Dim i_chk(i_Cor_max) As Integer
            Dim i_Cnt As Integer = 0
            For i_Cnt = 0 To i_Cor_max - 1
                i_chk(i_Cnt) = SQL_CAHR_CHK(s_Cor_type(i_Cnt).Trim, s_Cor_notnull_kbn(i_Cnt).Trim, s_Cor_empty_kbn(i_Cnt).Trim)
            Next

            Try
                i_RtnCode = 0

                sr_csv = New System.IO.StreamReader(s_Csv_in_fold_id + "\" + s_Csv_in_id, enc)
                sw_csv = New System.IO.StreamWriter(s_Csv_out_fold_id + "\" + s_Csv_out_id, False, enc)

                While sr_csv.Peek() > -1
                    s_InRec = sr_csv.ReadLine()
                    ' A line whose conversion fails stops the copy, and the file result is -1.
                    If SQL_CRE_CSV_CNV(s_InRec, i_Cor_max, i_chk, s_Cor_length_dec, s_OtRec) <> 0 Then
                        i_RtnCode = -1
                        Exit While
                    End If
                    ' Every output line ends in CRLF, whatever line ending the input used.
                    sw_csv.Write(s_OtRec & vbCrLf)
                End While

            Catch excpt As System.Exception
                MsgBox(excpt.Message, vbOKOnly, "例外発生")
                i_RtnCode = -1
                Exit Try

            Finally
                If sr_csv IsNot Nothing Then
                    sr_csv.Close()
                End If
                If sw_csv IsNot Nothing Then
                    sw_csv.Close()
                End If
            End Try

            SQL_CRE_CSV = i_RtnCode

        End Function
        ''' <summary>
        ''' Splits one CSV line into fields and appends each formatted field to sbOtRec. Outside
        ''' quotes a comma ends a field. An opening quote starts quoted mode, where commas are kept
        ''' as data. In that mode a quote ends the field only when a comma follows it or it is the
        ''' last character, and the quote marks are not copied. Fields beyond i_Cor_max are dropped,
        ''' and a line with fewer fields gives fewer output columns. Returns 0, or -1 on an
        ''' exception.
        ''' </summary>
        Private Function SQL_CRE_CSV_CNV(ByVal s_InRec As String, ByVal i_Cor_max As Integer, ByVal i_Cor_kbn() As Integer, ByVal s_Cor_length_dec() As String, ByRef s_OtRec As String)

            Dim i_RtnCode As Integer = 0     ' RC
            Dim i_Col As Integer = 0        ' 採番項目
            Dim i_len As Integer = 0        ' レングス
            Dim i_cnt As Integer = 0        ' カウント
            Dim i_mtflg As Integer = 0        ' "フラグ
            Dim i_ixStart As Integer = -1
            Dim i_ixCount As Integer = 0
            Dim i_commaCnt As Integer = 0

            Dim i_k As Integer

            Dim sbOtRec As New Text.StringBuilder

            Try
                i_RtnCode = 0

                s_OtRec = ""
                sbOtRec.Length = 0

                i_Col = 0
                i_len = s_InRec.Length
                i_cnt = 0
                i_mtflg = 0
                i_ixStart = -1
                i_ixCount = 0
                i_commaCnt = 0
                ' Example with three columns: for 1,"a,b", the first comma emits 1, the quoted a,b
                ' stays whole, and the trailing comma emits a,b and then an empty third field. An
                ' empty line never enters the loop and yields an empty record.
                While i_cnt < i_len
                    If i_mtflg = 0 Then
                        If s_InRec.Substring(i_cnt, 1) = "," Then
                            i_commaCnt = 1
                            ' A comma in the last position closes the current field and also an
                            ' empty one after it, so 'x,' gives two fields.
                            If i_cnt = i_len - 1 Then
                                i_commaCnt += 1
                            End If
                        Else
                            ' The last character outside quotes is added to the field and closes
                            ' it, since no comma follows.
                            If i_cnt = i_len - 1 Then
                                If i_ixStart < 0 Then
                                    i_ixStart = i_cnt
                                End If
                                i_ixCount += 1
                                i_commaCnt = 1
                            ElseIf s_InRec.Substring(i_cnt, 1) = """" Then
                                '初めての""
                                i_mtflg = 1
                            Else
                                If i_ixStart < 0 Then
                                    i_ixStart = i_cnt
                                End If
                                i_ixCount += 1
                            End If
                        End If
                    Else
                        ' This first test handles a closing quote at the very end, so the next
                        ' test can look one character ahead without running past the line.
                        If s_InRec.Substring(i_cnt, 1) = """" And i_cnt = i_len - 1 Then
                            i_commaCnt = 1
                            '２つめの""この場合は終わり
                            i_mtflg = 0
                        ElseIf s_InRec.Substring(i_cnt, 1) = """" AndAlso s_InRec.Substring(i_cnt + 1, 1) = "," Then
                            '２つめの""この場合は終わり
                            i_mtflg = 0
                        Else
                            ' Inside quotes every other character, commas included, is counted
                            ' into the field.
                            If i_ixStart < 0 Then
                                i_ixStart = i_cnt
                            End If
                            i_ixCount += 1
                        End If
                    End If
                    ' i_commaCnt is how many fields close at this character (0, 1 or 2); a field
                    ' with no characters is sent on as an empty string.
                    For i_k = 1 To i_commaCnt
                        If i_Col < i_Cor_max Then
                            If i_ixStart < 0 Then
                                SQL_CRE_CSV_CNV_s("", i_Col, i_Cor_kbn, s_Cor_length_dec, sbOtRec)
                            Else
                                SQL_CRE_CSV_CNV_s(s_InRec.Substring(i_ixStart, i_ixCount), i_Col, i_Cor_kbn, s_Cor_length_dec, sbOtRec)
                            End If
                            i_Col += 1                                          ' 採番アップ
                        End If
                        ' Start and count reset even for dropped fields, so each field begins
                        ' fresh.
                        i_ixStart = -1
                        i_ixCount = 0
                    Next
                    i_commaCnt = 0
                    i_cnt += 1
                End While
                s_OtRec = sbOtRec.ToString()
            Catch excpt As System.Exception
                MsgBox(excpt.Message, vbOKOnly, "例外発生")
                i_RtnCode = -1
                Exit Try

            Finally
            End Try

            SQL_CRE_CSV_CNV = i_RtnCode

        End Function
        ''' <summary>
        ''' Appends one field, with a leading comma unless it is the first column. If the column's
        ''' decimal length, with hyphens removed, is above 0 and a nonblank value has no point, a
        ''' point and that many zeros are added: '12' with '2' becomes '12.00'. Kind 0 is written as
        ''' is and kind 6 goes through SetDateString. Kind 1 is quoted unless empty; kinds 2 and 3
        ''' are always quoted, so an empty value becomes two quote marks.
        ''' </summary>
        Private Sub SQL_CRE_CSV_CNV_s(ByVal s_Char As String, ByVal i_Cor_ix As Integer, ByVal i_Cor_kbn() As Integer, ByVal s_Cor_length_dec() As String, ByRef sb_OtRec As Text.StringBuilder)

            Try

                If i_Cor_ix > 0 Then
                    sb_OtRec.Append(",")
                End If

                If s_Cor_length_dec(i_Cor_ix).Trim.Replace("-", String.Empty).Equals(String.Empty) = False Then
                    If Integer.Parse(s_Cor_length_dec(i_Cor_ix).Trim.Replace("-", String.Empty)) > 0 Then

                        ' The padding runs before the kind check, so it applies to any kind whose
                        ' decimal length is set.
                        If s_Char.Trim.Equals(String.Empty) = False And s_Char.IndexOf("."c) = -1 Then
                            s_Char += ".".PadRight(Integer.Parse(s_Cor_length_dec(i_Cor_ix).Trim.Replace("-", String.Empty)) + 1, "0"c)
                        End If
                    End If
                End If


                If i_Cor_kbn(i_Cor_ix) = 0 Then
                    sb_OtRec.Append(s_Char)
                Else
                    If i_Cor_kbn(i_Cor_ix) = 6 Then ' 日付型の編集
                        sb_OtRec.Append(SetDateString(s_Char))
                    Else
                        If i_Cor_kbn(i_Cor_ix) = 1 Then
                            If s_Char = "" Then
                                sb_OtRec.Append(s_Char)
                            Else
                                sb_OtRec.Append("""" + s_Char + """")
                            End If
                        Else
                            sb_OtRec.Append("""" + s_Char + """")
                        End If
                    End If
                End If

            Catch excpt As System.Exception
                ' Errors are shown in a message box and not rethrown, so the caller carries on
                ' with the comma already written.
                MsgBox(excpt.Message, vbOKOnly, "例外発生")
                Exit Try

            Finally
            End Try

        End Sub

        ''' <summary>
        ''' 日付型文字列の既定値設定
        ''' </summary>
        ''' <param name="str">日付型文字列</param>
        ''' <returns>yyyy/MM/dd or yyyy/MM/dd HH:mm:ss 文字列</returns>
        ''' <remarks>小数以下を除去して日付型の形式へ</remarks>
        Private Function SetDateString(ByVal str As String) As String

            Dim editDate As String = System.String.Empty '内部で編集するために作成
            Dim retString As String = System.String.Empty

            '小数以下を除去した文字を格納
            editDate = str.Split(CType(".", Char))(0)

            If editDate.IndexOf("-") = -1 And _
             editDate.IndexOf("/") = -1 Then '区切り文字がない場合

                ' Digits only: 8 digits give 0000/00/00, 14 give the full date-time form. An
                ' empty value stays empty. Any other length is right-padded with zeros or cut
                ' to 14. Example: 123456 gives
                ' 1234/56/00 00:00:00. Non-digit text throws to the caller's catch.
                Select Case editDate.Length
                    Case 0
                        retString = System.String.Empty
                    Case 8
                        ' Parsing as Int64 and formatting with 0 placeholders keeps leading zeros:
                        ' '00001234' gives '0000/12/34'.
                        retString = Format(System.Int64.Parse(editDate), "0000/00/00")
                    Case 14
                        retString = Format(System.Int64.Parse(editDate), "0000/00/00 00:00:00")
                    Case Else
                        '足りない桁数を"0"でpadして14桁にする
                        retString = Format(System.Int64.Parse(editDate.PadRight(14, "0"c).Substring(0, 14)), "0000/00/00 00:00:00")
                End Select

            Else '区切り文字がある場合
                ' Text containing '-' or '/' is returned as is, apart from the cut fraction, with
                ' no check of its shape.
                retString = editDate
            End If


            Return retString
        End Function


#End Region

    End Class

End Class
