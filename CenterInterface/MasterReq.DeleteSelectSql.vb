' Builds the SQL text that the master-table request code runs against the local database, all by
' string concatenation. Column metadata arrives as Hashtables carrying ColumnID, ColumnType and
' ColumnKey, and a nonzero ColumnKey marks a key column. Key columns drive WHERE clauses for
' per-row delete and existence checks, ORDER BY clauses for full reads, and CSV exports through a
' text-file IN clause. Several builders branch on SystemContext.SysInfo.SQLType. The version
' statements key T070VerInf rows on the member and PC ids held in SystemContext.
Imports System.Text
Imports System.IO
Imports System.Globalization

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.DataModel
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Extension
Imports jp.pelrora.LabelPrintClient.CenterInterface.DataModel
Imports jp.pelrora.LabelPrintClient.CenterInterface.Connection
Imports C1.C1Zip

Partial Public Class MasterReq
    Inherits BaseRequest

#Region "Method"

    ' ******************************************************
    ' SQL作成
    ' ******************************************************
#Region "列削除Sql"
    ''' <summary>
    ''' 列削除Sql
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <param name="sLine">行データ</param>
    ''' <param name="htColumnsSetting">カラム属性セット</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function DeleteTableSql(ByVal sTableName As String _
                                    , ByVal sLine As String() _
                                    , ByVal htColumnsSetting() As Hashtable) As System.Text.StringBuilder

        ' Builds a delete for one incoming row, matching it on key columns only. sLine must be
        ' aligned with htColumnsSetting, so that sLine(j) is the value for column j. Non-key
        ' positions are skipped but still take up an index.
        Dim Result As New System.Text.StringBuilder()
        Dim blnFlg As Boolean
        ' Marks that no condition has been written yet, so the first key column gets no AND and
        ' every later one does.
        blnFlg = True
        Result.Append("DELETE FROM " + sTableName + " ")
        Result.Append(" WHERE ")

        For j As Integer = 0 To htColumnsSetting.Length - 1
            ' For example, with key columns [A] of type INT and [B] of type VARCHAR, the result is
            ' "[A] =5 AND [B] =  " followed by B's value as formatted by GetSqlCharForString.
            If CType(htColumnsSetting(j)("ColumnKey"), Integer) <> 0 Then  '主キーの場合

                If blnFlg Then
                    blnFlg = False
                Else
                    Result.Append(" AND ")
                End If

                ' SQLType 1 and 0 produce identical text. Any other value treats every key column
                ' as text and trims the value first.
                If SystemContext.SysInfo.SQLType = 1 Then

                    Select Case htColumnsSetting(j)("ColumnType").ToString.ToUpper
                        Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                            ' Numbers go in unquoted, so GetSqlDecimalNumber reparses them first. A
                            ' value it cannot parse throws, and no statement is returned.
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =" + GetSqlDecimalNumber(sLine(j)))

                        Case "DATETIME"
                            ' Date values are first normalised by SetDateString, so compact digit
                            ' strings such as 20071231 become 2007/12/31 before quoting.
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(SetDateString(sLine(j))) & " ")
                        Case Else
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(sLine(j)) & " ")
                    End Select
                ElseIf SystemContext.SysInfo.SQLType = 0 Then
                    Select Case htColumnsSetting(j)("ColumnType").ToString.ToUpper
                        Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =" + GetSqlDecimalNumber(sLine(j)))

                        Case "DATETIME"
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(SetDateString(sLine(j))) & " ")
                        Case Else
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(sLine(j)) & " ")
                    End Select
                Else
                    ' Type is ignored here, so a numeric key is compared as a quoted string.
                    Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(sLine(j).Trim) & " ")
                End If

            End If
        Next j

        Return Result
    End Function
#End Region

#Region "全削除Sql"
    ''' <summary>
    ''' 全削除Sql
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function DeleteTableAllSql(ByVal sTableName As String) As System.Text.StringBuilder
        ' Empties a whole table. SQLType 0 gets DELETE FROM, and every other SQLType gets TRUNCATE
        ' TABLE.
        Dim Result As New System.Text.StringBuilder()

        If SystemContext.SysInfo.SQLType = 0 Then
            Result.Append("DELETE FROM " + sTableName + " ")
        Else
            Result.Append("TRUNCATE TABLE " + sTableName + " ")
        End If


        Return Result
    End Function
#End Region

#Region "ダウンロード件数確認Sql"
    ''' <summary>
    ''' ダウンロード件数確認Sql
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <param name="sLine">行データ</param>
    ''' <param name="htColumnsSetting">カラム属性セット</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function SelectCtTableSql(ByVal sTableName As String _
                                    , ByVal sLine As String() _
                                    , ByVal htColumnsSetting() As Hashtable) As System.Text.StringBuilder

        ' Uses the same key-column WHERE clause as DeleteTableSql, so COUNT(1) returns how many
        ' stored rows share the incoming row's key. Each column-type branch must stay in step with
        ' the delete builder.
        Dim Result As New System.Text.StringBuilder()
        Dim blnFlg As Boolean
        blnFlg = True
        Result.Append("SELECT COUNT(1) FROM " + sTableName + " ")
        Result.Append(" WHERE ")

        For j As Integer = 0 To htColumnsSetting.Length - 1
            If CType(htColumnsSetting(j)("ColumnKey"), Integer) <> 0 Then  '主キーの場合

                If blnFlg Then
                    blnFlg = False
                Else
                    Result.Append(" AND ")
                End If


                If SystemContext.SysInfo.SQLType = 1 Then

                    Select Case htColumnsSetting(j)("ColumnType").ToString.ToUpper
                        Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =" + GetSqlDecimalNumber(sLine(j)))

                        Case "DATETIME"
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(SetDateString(sLine(j))) & " ")
                        Case Else
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(sLine(j)) & " ")
                    End Select
                ElseIf SystemContext.SysInfo.SQLType = 0 Then
                    Select Case htColumnsSetting(j)("ColumnType").ToString.ToUpper
                        Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =" + GetSqlDecimalNumber(sLine(j)))

                        Case "DATETIME"
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(SetDateString(sLine(j))) & " ")
                        Case Else
                            Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(sLine(j)) & " ")
                    End Select
                Else
                    Result.Append("[" + htColumnsSetting(j)("ColumnID").ToString() + "] =  " & SqlHelper.GetSqlCharForString(sLine(j).Trim) & " ")
                End If

            End If
        Next j

        Return Result
    End Function
#End Region

#Region "バージョン更新Sql"
    ''' <summary>
    ''' バージョン更新Sql
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <param name="Version">バージョン</param>
    ''' <param name="flg">0:ダウンロードバージョン その他:更新バージョン</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function UpdateVersionSql(ByVal sTableName As String _
                                      , ByVal Version As String _
                                      , ByVal flg As Integer) As System.Text.StringBuilder
        ' Targets the single T070VerInf row for the current member, the current PC and sTableName.
        ' Callers pass flg 0 to record the downloaded version and any other value to record the
        ' applied version.
        Dim Result As New System.Text.StringBuilder()

        Result.Append(" UPDATE T070VerInf SET")
        If flg = 0 Then
            Result.Append("     download_ver = " + SqlHelper.GetSqlCharForString(Version))
        Else
            Result.Append("     update_ver = " + SqlHelper.GetSqlCharForString(Version))
        End If
        Result.Append(" WHERE com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        Result.Append(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        Result.Append(" AND table_name = " + SqlHelper.GetSqlCharForString(sTableName))

        Return Result
    End Function

    ''' <summary>
    ''' バージョン更新Sql
    ''' </summary>
    ''' <param name="sTableName">テーブル名</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function UpdateVersionSql(ByVal sTableName As String) As System.Text.StringBuilder
        ' Copies download_ver into update_ver on the same T070VerInf row, marking the downloaded
        ' version as applied without needing the version string.
        Dim Result As New System.Text.StringBuilder()

        Result.Append(" UPDATE T070VerInf SET")
        Result.Append("     update_ver = download_ver ")
        Result.Append(" WHERE com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        Result.Append(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        Result.Append(" AND table_name = " + SqlHelper.GetSqlCharForString(sTableName))

        Return Result
    End Function
#End Region

#Region "データー取得Sql"
    ''' <summary>
    ''' データー取得Sql
    ''' </summary>
    ''' <param name="TableName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SelectTableAllDataSql(ByVal TableName As String) As String
        ' Returns an empty string when GetTableColumns fails, so callers must check for that
        ' before executing.
        Dim Result As String = String.Empty
        Dim TableColumns() As Hashtable = Nothing
        If GetTableColumns(TableName, TableColumns) = True Then
            Dim stbSql As New Text.StringBuilder()
            ' A scratch table used only to sort key columns by their ColumnKey value. ColumnKey is
            ' stored as Int16, so the value must fit that range.
            Dim dtSort As New DataTable
            dtSort.Columns.Add("ColumnKey", System.Type.GetType("System.Int16"))
            dtSort.Columns.Add("ColumnID", System.Type.GetType("System.String"))

            stbSql.Append(" SELECT ")
            For i As Integer = 0 To TableColumns.Length - 1
                ' Selects every column in metadata order, bracketed and comma-separated.
                stbSql.Append(IIf(i = 0, String.Empty, ",").ToString + _
                            "[" + TableColumns(i)("ColumnID").ToString() + "]")
                If CType(TableColumns(i)("ColumnKey"), Integer) <> 0 Then
                    Dim dr As DataRow = dtSort.NewRow()
                    dr.Item("ColumnKey") = CType(TableColumns(i)("ColumnKey"), Integer)
                    dr.Item("ColumnID") = TableColumns(i)("ColumnID").ToString()
                    dtSort.Rows.Add(dr)
                End If
            Next i
            stbSql.Append(" FROM " + TableName)
            stbSql.Append(" ORDER BY ")
            ' The filter "1=1" keeps all rows, and the sort string orders them by ColumnKey
            ' ascending. For columns X (key 2), Y (key 0) and Z (key 1), this yields "SELECT
            ' [X],[Y],[Z] FROM T ORDER BY Z,X". ORDER BY follows key rank, not column position.
            Dim drSort() As DataRow = dtSort.Select("1=1", "ColumnKey")
            For i As Integer = 0 To drSort.Length - 1
                ' Key column names are appended without brackets here, unlike in the SELECT list.
                stbSql.Append(IIf(i = 0, String.Empty, ",").ToString + drSort(i).Item("ColumnID").ToString())
            Next i
            Result = stbSql.ToString()
        End If

        Return Result
    End Function
#End Region

#Region "データー取得Sql"
    ''' <summary>
    ''' データー取得Sql
    ''' </summary>
    ''' <param name="TableName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SelectTableAllDataSql_Partition(ByVal TableName As String) As String
        ' Same as SelectTableAllDataSql, with a filter that keeps only rows whose
        ' T021PostalCodeList.PslNumCla is '0'.
        Dim Result As String = String.Empty
        Dim TableColumns() As Hashtable = Nothing
        If GetTableColumns(TableName, TableColumns) = True Then
            Dim stbSql As New Text.StringBuilder()
            Dim dtSort As New DataTable
            dtSort.Columns.Add("ColumnKey", System.Type.GetType("System.Int16"))
            dtSort.Columns.Add("ColumnID", System.Type.GetType("System.String"))

            stbSql.Append(" SELECT ")
            For i As Integer = 0 To TableColumns.Length - 1
                stbSql.Append(IIf(i = 0, String.Empty, ",").ToString + _
                            "[" + TableColumns(i)("ColumnID").ToString() + "]")
                If CType(TableColumns(i)("ColumnKey"), Integer) <> 0 Then
                    Dim dr As DataRow = dtSort.NewRow()
                    dr.Item("ColumnKey") = CType(TableColumns(i)("ColumnKey"), Integer)
                    dr.Item("ColumnID") = TableColumns(i)("ColumnID").ToString()
                    dtSort.Rows.Add(dr)
                End If
            Next i
            stbSql.Append(" FROM " + TableName)
            stbSql.Append(" WHERE T021PostalCodeList.PslNumCla = '0' ")
            stbSql.Append(" ORDER BY ")
            Dim drSort() As DataRow = dtSort.Select("1=1", "ColumnKey")
            For i As Integer = 0 To drSort.Length - 1
                stbSql.Append(IIf(i = 0, String.Empty, ",").ToString + drSort(i).Item("ColumnID").ToString())
            Next i
            Result = stbSql.ToString()
        End If

        Return Result
    End Function
#End Region

#Region "ファイルデータ書込みSql"
    ''' <summary>
    ''' ファイルデータ書込みSql
    ''' </summary>
    ''' <param name="TableName"></param>
    ''' <param name="enc"></param>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetTableAllDataSql(ByVal TableName As String _
                                        , ByVal enc As Encoding _
                                        , ByVal FileName As String) As String
        Dim Result As String = String.Empty
        ' The CSV is written into SystemPath as FileName plus ".csv".
        Dim SysDirPath As String = SystemPath
        Dim SysFileName As String = FileName + ".csv"
        ' SELECT INTO creates the target file, so any earlier file of that name is removed first.
        ' The removal happens even if the column lookup below then fails.
        If File.Exists(Path.Combine(SysDirPath, SysFileName)) = True Then
            File.Delete(Path.Combine(SysDirPath, SysFileName))
        End If
        Dim TableColumns() As Hashtable = Nothing
        If GetTableColumns(TableName, TableColumns) = True Then
            Dim stbSql As New Text.StringBuilder()
            Dim dtSort As New DataTable
            Dim FieldList As String = String.Empty
            Dim SplitChar As String = String.Empty
            ' Collects key columns in metadata order, not ColumnKey order as in
            ' SelectTableAllDataSql. For keys Z then X in column order, this gives "Z,X".
            For Each drColumn As Hashtable In TableColumns
                If CType(drColumn("ColumnKey"), Integer) <> 0 Then
                    FieldList = FieldList + SplitChar + drColumn("ColumnID").ToString()
                    SplitChar = ","
                End If
            Next

            ' The IN clause names the folder plus a text-driver connect string. The new table
            ' becomes a headerless CSV file written in enc's code page, for example
            ' CharacterSet=932 for an encoding whose CodePage is 932.
            stbSql.Append(" SELECT * INTO [" + SysFileName + "] IN ")
            stbSql.Append(SqlHelper.GetSqlCharForString(SysDirPath))
            stbSql.Append(" 'TEXT;HDR=NO;CharacterSet=" & enc.CodePage.ToString() & "' ")
            stbSql.Append(" FROM " + TableName)
            stbSql.Append(" ORDER BY " & FieldList)

            Result = stbSql.ToString()
        End If

        Return Result
    End Function
#End Region

#Region "ファイルデータ書込みSql"
    ''' <summary>
    ''' ファイルデータ書込みSql
    ''' </summary>
    ''' <param name="TableName"></param>
    ''' <param name="enc"></param>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetTableAllDataSql_Partition(ByVal TableName As String _
                                        , ByVal enc As Encoding _
                                        , ByVal FileName As String _
                                        , ByVal WhereCode As String) As String
        ' Writes the filtered rows to one CSV in slices chosen by the first character of PslNum.
        ' WhereCode "0" starts a new file, and every other code appends to it. The "0" call
        ' therefore has to run before the others to produce a complete, fresh file.
        Dim Result As String = String.Empty
        Dim SysDirPath As String = SystemPath
        Dim SysFileName As String = FileName + ".csv"
        ' VB's And evaluates both sides, so File.Exists runs even when WhereCode is not "0". The
        ' file is deleted only on the "0" call.
        If WhereCode = "0" And File.Exists(Path.Combine(SysDirPath, SysFileName)) = True Then
            File.Delete(Path.Combine(SysDirPath, SysFileName))
        End If

        Dim TableColumns() As Hashtable = Nothing
        If GetTableColumns(TableName, TableColumns) = True Then
            Dim stbSql As New Text.StringBuilder()
            Dim dtSort As New DataTable
            Dim FieldList As String = String.Empty
            Dim SplitChar As String = String.Empty
            For Each drColumn As Hashtable In TableColumns
                If CType(drColumn("ColumnKey"), Integer) <> 0 Then
                    FieldList = FieldList + SplitChar + drColumn("ColumnID").ToString()
                    SplitChar = ","
                End If
            Next
            ' Only the first slice uses SELECT INTO, which creates the file. Later slices use
            ' INSERT INTO ... SELECT * against the file the first slice created.
            If WhereCode = "0" Then
                stbSql.Append(" SELECT * INTO [" + SysFileName + "] IN ")
                stbSql.Append(SqlHelper.GetSqlCharForString(SysDirPath))
                stbSql.Append(" 'TEXT;HDR=NO;CharacterSet=" & enc.CodePage.ToString() & "' ")
            Else
                stbSql.Append(" INSERT INTO [" + SysFileName + "] IN ")
                stbSql.Append(SqlHelper.GetSqlCharForString(SysDirPath))
                stbSql.Append(" 'TEXT;HDR=NO;CharacterSet=" & enc.CodePage.ToString() & "' ")
                stbSql.Append(" SELECT * ")
            End If

            stbSql.Append(" FROM " + TableName)

            ' Keeps rows whose PslNum starts with WhereCode. For example, WhereCode "3" matches
            ' PslNum "3050001". The PslNumCla = '0' filter is applied as well.
            stbSql.Append(" WHERE LEFT(T021PostalCodeList.PslNum,1) = " & SqlHelper.GetSqlCharForString(WhereCode) & " ")
            stbSql.Append(" AND T021PostalCodeList.PslNumCla = '0'")
            stbSql.Append(" ORDER BY " & FieldList)

            Result = stbSql.ToString()
        End If

        Return Result
    End Function
#End Region

#Region "ファイルデータ書込みSql"
    ''' <summary>
    ''' ファイルデータ書込みSql
    ''' </summary>
    ''' <param name="TableName"></param>
    ''' <param name="WhereCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetTableAllDataSql_Partition2(ByVal TableName As String _
                                        , ByVal WhereCode As String) As String
        ' Builds the same filtered, key-ordered row query as SetTableAllDataSql_Partition, but as
        ' a plain SELECT with no file target, so the caller receives the rows itself. Returns an
        ' empty string when GetTableColumns fails.
        Dim Result As String = String.Empty

        Dim TableColumns() As Hashtable = Nothing

        Dim stbSql As New Text.StringBuilder()
        If GetTableColumns(TableName, TableColumns) = True Then
            Dim FieldList As String = String.Empty
            Dim SplitChar As String = String.Empty
            For Each drColumn As Hashtable In TableColumns
                If CType(drColumn("ColumnKey"), Integer) <> 0 Then
                    FieldList = FieldList + SplitChar + drColumn("ColumnID").ToString()
                    SplitChar = ","
                End If
            Next

            stbSql.Append(" SELECT * ")
            stbSql.Append(" FROM " + TableName)

            stbSql.Append(" WHERE LEFT(T021PostalCodeList.PslNum,1) = " & SqlHelper.GetSqlCharForString(WhereCode) & " ")
            stbSql.Append(" AND T021PostalCodeList.PslNumCla = '0'")
            stbSql.Append(" ORDER BY " & FieldList)

            Result = stbSql.ToString()
        End If

        Return Result
    End Function
#End Region

    ''' <summary>
    ''' Parses with the invariant culture, allowing a sign, a decimal point, an exponent and
    ''' surrounding spaces. Thousands separators are rejected. Output is also invariant, so "1e3"
    ''' becomes "1000" and "1.50" stays "1.50" because Decimal keeps its scale.
    ''' </summary>
    Private Function GetSqlDecimalNumber(ByVal str As String) As String
        Return Decimal.Parse(str, NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

#Region "日付文字列平成"
    ''' <summary>
    ''' 日付文字列平成
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetDateString(ByVal str As String) As String
        ' Turns compact digit dates into slash-separated text and passes through any value that
        ' already contains '-' or '/'.
        Dim DbDtStr As String = String.Empty

        ' Anything from the first '.' onward is dropped, so "20071231120831.000" is handled as
        ' "20071231120831".
        Dim StrDate As String = str.Split("."c)(0)  '日付を分割
        If StrDate.IndexOf("-") = -1 And StrDate.IndexOf("/") = -1 Then
            ' The digits go through Long.Parse, so non-digit input throws. The format string's '/'
            ' and ':' are literal characters in a numeric format.
            Select Case StrDate.Length
                Case 8 '2007-12-31
                    ' An 8-digit value is a date only: 20071231 becomes 2007/12/31.
                    DbDtStr = Format(Long.Parse(StrDate), "0000/00/00")
                Case 14 '2007-12-31 12:08:31
                    ' A 14-digit value includes the time: 20071231120831 becomes 2007/12/31
                    ' 12:08:31.
                    DbDtStr = Format(Long.Parse(StrDate), "0000/00/00 00:00:00")
                Case Else
                    ' Other lengths are padded with zeros or cut to 14 digits. For example,
                    ' "200712311208" becomes 20071231120800, which formats as 2007/12/31 12:08:00.
                    DbDtStr = Format(Long.Parse(StrDate.PadRight(14, "0"c).Substring(0, 14)), "0000/00/00 00:00:00")
            End Select
        Else
            DbDtStr = StrDate
        End If

        Return DbDtStr
    End Function
#End Region


#End Region

End Class
