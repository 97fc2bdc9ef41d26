' Builds the SQL text that writes one record of master data into a table, as an INSERT or as an
' UPDATE keyed on the record's key columns. Both builders walk the column settings and the
' record's values in parallel by index, so entry i of each must describe the same column. Each
' setting is read by its "ColumnID", "ColumnType" and, for updates, "ColumnKey" keys. The system
' columns for timestamps, user ids and screen ids take their values from SqlHelper.ConvertSqlDate,
' SystemContext.ComMemberID and c_InterfaceCategory, never from the record. Numeric values go
' through ToSqlNumber and all other values through SqlHelper.GetSqlCharForString.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Partial Public Class MasterReq
    Inherits BaseRequest

#Region "OK"
    ''' <summary>
    ''' Checks that the text parses as a decimal under the invariant culture with
    ''' NumberStyles.Float, and then returns the original text unchanged. For example, "-2.5",
    ''' "1.5e3" and " 12 " pass, while "1,000" fails because Float does not allow thousands
    ''' separators. An empty string or Nothing also fails. A failure throws FormatException, which
    ''' aborts building the whole statement.
    ''' </summary>
    Private Shared Function ToSqlNumber(ByVal sValue As String) As String
        Dim d As Decimal
        If Not Decimal.TryParse(sValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then
            Throw New FormatException("Invalid numeric value: " + sValue)
        End If
        Return sValue
    End Function

    ''' <summary>
    ''' Returns "INSERT INTO table ([c1],[c2],...) VALUES( v1 , v2 ...)" with one value per setting,
    ''' in setting order. For example, with settings Code varchar, Qty int and SysRegTsp, the values
    ''' "A1" and "" under SQLType 1 give "INSERT INTO T ([Code],[Qty],[SysRegTsp]) VALUES(
    ''' GetSqlCharForString(A1) , null , ConvertSqlDate() )". The table name is appended exactly as
    ''' given.
    ''' </summary>
    Private Function InsertTableSql(ByVal sTableName As String, _
                                    ByVal sLine As String(), _
                                    ByVal htColumnsSetting As Hashtable()) As Text.StringBuilder

        Dim sb As New Text.StringBuilder

        '通常のmstの場合
        '挿入するテーブル名
        'MAP定義ファイルの右カラム指定
        'MAP定義ファイルの左カラムの値
        sb.Append("INSERT INTO " + sTableName + " (")
        ' The first column gets no leading comma, and every later one gets ",". Each ColumnID is
        ' wrapped in square brackets.
        For i As Integer = 0 To htColumnsSetting.Length - 1
            sb.Append(IIf(i = 0, String.Empty, ",").ToString() + "[" + htColumnsSetting(i)("ColumnID").ToString() + "]")
        Next

        sb.Append(") VALUES(")

        ' The loop runs over the settings and reads sLine(i) by the same index, so sLine needs at
        ' least as many entries as there are settings. System columns skip sLine(i) and never read
        ' it.
        For i As Integer = 0 To htColumnsSetting.Length - 1
            If i <> 0 Then
                'LH-51
                sb.Append(" ,")
            End If
            Select Case htColumnsSetting(i)("ColumnID").ToString()
                ' All three SQLType branches append the same fragment, so the creation and update
                ' timestamps both get the ConvertSqlDate text whatever the database type.
                Case "SysRegTsp", "SysUdtTsp"
                    If SystemContext.SysInfo.SQLType = 1 Then

                        sb.Append(" " + SqlHelper.ConvertSqlDate() + " ")
                    ElseIf SystemContext.SysInfo.SQLType = 0 Then

                        sb.Append(" " + SqlHelper.ConvertSqlDate() + " ")
                    Else

                        sb.Append(" " + SqlHelper.ConvertSqlDate() + " ")
                    End If
                ' Both the creation user and the update user are set to the current
                ' SystemContext.ComMemberID on insert.
                Case "SysRegUsrIds", "SysUdtUsrIds"
                    If SystemContext.SysInfo.SQLType = 1 Then

                        sb.Append(" " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) + " ")
                    ElseIf SystemContext.SysInfo.SQLType = 0 Then

                        sb.Append(" " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) + " ")
                    Else

                        sb.Append(" " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) + " ")
                    End If
                ' Both screen-id columns get the c_InterfaceCategory value on insert.
                Case "SysRegScrPrsIds", "SysUdtScrPrsIds"
                    If SystemContext.SysInfo.SQLType = 1 Then

                        sb.Append(" " + SqlHelper.GetSqlCharForString(c_InterfaceCategory) + " ")
                    ElseIf SystemContext.SysInfo.SQLType = 0 Then

                        sb.Append(" " + SqlHelper.GetSqlCharForString(c_InterfaceCategory) + " ")
                    Else

                        sb.Append(" " + SqlHelper.GetSqlCharForString(c_InterfaceCategory) + " ")

                    End If
                Case Else

                    ' In VB a Nothing string equals String.Empty, so a missing value also takes
                    ' this branch. Under SQLType 1 or 0, the numeric types number, numeric, int
                    ' and decimal write null, and every other type writes an empty string literal.
                    If sLine(i) = String.Empty Then
                        If SystemContext.SysInfo.SQLType = 1 Then
                            If htColumnsSetting(i)("ColumnType").ToString().ToLower() = "number" Then
                                sb.Append(" null ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "numeric" Then
                                sb.Append(" null ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "int" Then
                                sb.Append(" null ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "decimal" Then
                                sb.Append(" null ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "char" Then
                                sb.Append(" '' ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "varchar" Then
                                sb.Append(" '' ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "nvarchar" Then
                                sb.Append(" '' ")
                            Else
                                sb.Append(" '' ")
                            End If
                        ElseIf SystemContext.SysInfo.SQLType = 0 Then
                            If htColumnsSetting(i)("ColumnType").ToString().ToLower() = "number" Then
                                sb.Append(" null ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "numeric" Then
                                sb.Append(" null ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "int" Then
                                sb.Append(" null ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "decimal" Then
                                sb.Append(" null ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "char" Then
                                sb.Append(" '' ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "varchar" Then
                                sb.Append(" '' ")
                            ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "nvarchar" Then
                                sb.Append(" '' ")
                            Else
                                sb.Append(" '' ")
                            End If
                        Else
                            ' Any other SQLType writes an empty string literal whatever the column
                            ' type.
                            sb.Append(" '' ")
                        End If
                        ' Skips the typed value handling below, so an empty value is never passed
                        ' to ToSqlNumber, which would throw on it.
                        Continue For
                    End If

                    ' ColumnType is compared in lower case, so "INT" and "int" are treated alike.
                    ' Numeric values are inserted bare after validation, and datetime values are
                    ' formatted by SetDateString before being passed to GetSqlCharForString.
                    If SystemContext.SysInfo.SQLType = 1 Then
                        If htColumnsSetting(i)("ColumnType").ToString().ToLower() = "number" Then
                            sb.Append(" " + ToSqlNumber(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "numeric" Then
                            sb.Append(" " + ToSqlNumber(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "int" Then
                            sb.Append(" " + ToSqlNumber(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "decimal" Then
                            sb.Append(" " + ToSqlNumber(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "char" Then
                            sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "varchar" Then
                            sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "nvarchar" Then
                            sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "datetime" Then
                            ' Datetime columns go through SetDateString only here under SQLType 1
                            ' and 0.
                            sb.Append(" " + SqlHelper.GetSqlCharForString(SetDateString(sLine(i))) + " ")
                        Else
                            sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                        End If
                    ElseIf SystemContext.SysInfo.SQLType = 0 Then
                        If htColumnsSetting(i)("ColumnType").ToString().ToLower() = "number" Then
                            sb.Append(" " + ToSqlNumber(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "numeric" Then
                            sb.Append(" " + ToSqlNumber(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "int" Then
                            sb.Append(" " + ToSqlNumber(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "decimal" Then
                            sb.Append(" " + ToSqlNumber(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "char" Then
                            sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "varchar" Then
                            sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "nvarchar" Then
                            sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                        ElseIf htColumnsSetting(i)("ColumnType").ToString().ToLower() = "datetime" Then
                            sb.Append(" " + SqlHelper.GetSqlCharForString(SetDateString(sLine(i))) + " ")
                        Else
                            sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                        End If
                    Else
                        ' Under any other SQLType every non-empty value, numbers included, goes
                        ' through GetSqlCharForString and is not checked by ToSqlNumber.
                        sb.Append(" " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                    End If
            End Select
        Next

        ' Closes the VALUES list. The builder is returned rather than a string, so the caller
        ' decides when to turn it into text.
        sb.Append(")")
        Return sb
    End Function

    ''' <summary>
    ''' Returns "UPDATE table SET ... WHERE ..." where the non-key columns form SET and the key
    ''' columns, joined by AND, form WHERE. For example, with settings Code (key, varchar), Name
    ''' varchar, Qty int and SysUdtTsp, the values "A1", "Widget" and "" under SQLType 1 give
    ''' "UPDATE T SET [Name] =  GetSqlCharForString(Widget)  ,[SysUdtTsp] =ConvertSqlDate() WHERE
    ''' [Code] =  GetSqlCharForString(A1) ". Qty is left out because it is empty.
    ''' </summary>
    Private Function UpdateTableSql(ByVal sTableName As String, _
                               ByVal sLine As String(), _
                               ByVal htColumnsSetting As Hashtable()) As Text.StringBuilder

        Dim sb As New Text.StringBuilder
        Dim i As Integer
        ' Tracks whether anything has been written yet, so that only the first SET item and the
        ' first WHERE condition get no separator. It is reset to True before the WHERE loop.
        Dim isFirstValue As Boolean = True

        sb.Append("UPDATE " + sTableName + " SET ")
        '更新データの生成(制御データ以外はすべて更新)
        For i = 0 To htColumnsSetting.Length - 1
            ' CInt turns a missing (Nothing) ColumnKey into 0, so a setting with no key entry is
            ' treated as a non-key column and goes into SET.
            If CInt(htColumnsSetting(i)("ColumnKey")) = 0 Then
                Select Case htColumnsSetting(i)("ColumnID").ToString()
                    ' The three creation columns are left out of SET, so an update keeps the
                    ' stored creation timestamp, user and screen.
                    Case "SysRegTsp"
                        Continue For
                    Case "SysRegUsrIds"
                        Continue For
                    Case "SysRegScrPrsIds"
                        Continue For
                    Case "SysUdtTsp"
                        ' A column that reaches this point always writes an item, so the separator
                        ' is decided at once.
                        If isFirstValue Then
                            isFirstValue = False
                        Else
                            'LH-51
                            sb.Append(" ,")
                        End If
                        If SystemContext.SysInfo.SQLType = 1 Then

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + SqlHelper.ConvertSqlDate())
                        ElseIf SystemContext.SysInfo.SQLType = 0 Then

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + SqlHelper.ConvertSqlDate())
                        Else

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + SqlHelper.ConvertSqlDate())
                        End If
                    Case "SysUdtUsrIds"
                        If isFirstValue Then
                            isFirstValue = False
                        Else
                            'LH-51
                            sb.Append(" ,")
                        End If
                        If SystemContext.SysInfo.SQLType = 1 Then

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                        ElseIf SystemContext.SysInfo.SQLType = 0 Then

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                        Else

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                        End If
                    Case "SysUdtScrPrsIds"
                        If isFirstValue Then
                            isFirstValue = False
                        Else
                            'LH-51
                            sb.Append(" ,")
                        End If
                        If SystemContext.SysInfo.SQLType = 1 Then

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + SqlHelper.GetSqlCharForString(c_InterfaceCategory))
                        ElseIf SystemContext.SysInfo.SQLType = 0 Then

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + SqlHelper.GetSqlCharForString(c_InterfaceCategory))
                        Else

                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + SqlHelper.GetSqlCharForString(c_InterfaceCategory))
                        End If
                    Case Else
                        '追加
                        If SystemContext.SysInfo.SQLType = 1 OrElse SystemContext.SysInfo.SQLType = 0 Then
                            Select Case htColumnsSetting(i)("ColumnType").ToString().ToUpper()
                                Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                                    ' Under SQLType 0 and 1, an empty numeric value leaves the
                                    ' loop before the separator logic, so it never causes a stray
                                    ' comma.
                                    If Core.ReplaceNullValueAsString(sLine(i), String.Empty) = String.Empty Then
                                        Continue For
                                    End If
                            End Select
                        End If
                        If isFirstValue Then
                            isFirstValue = False
                        Else
                            ' Under SQLType 0 and 1 an empty numeric value is skipped above
                            ' and left out of SET. An update therefore keeps the stored
                            ' value, where an insert would write null.
                            Select Case htColumnsSetting(i)("ColumnType").ToString().ToUpper()
                                Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                                    ' Under SQLType 0 and 1 an empty numeric has already been
                                    ' skipped above, so here the comma is added for any non-empty
                                    ' numeric. Under any other SQLType it is added always, because
                                    ' such a column is written even when empty.
                                    If Core.ReplaceNullValueAsString(sLine(i), String.Empty) <> String.Empty OrElse (SystemContext.SysInfo.SQLType <> 1 AndAlso SystemContext.SysInfo.SQLType <> 0) Then
                                        'LH-51
                                        sb.Append(" ,")
                                    End If
                                Case Else
                                    'LH-51
                                    sb.Append(" ,")
                            End Select
                        End If

                        ' Numeric values are written bare after ToSqlNumber validation, datetime
                        ' values through SetDateString and then GetSqlCharForString, and all other
                        ' types through GetSqlCharForString alone. ColumnType is compared in upper
                        ' case here.
                        If SystemContext.SysInfo.SQLType = 1 Then
                            Select Case htColumnsSetting(i)("ColumnType").ToString().ToUpper()
                                Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                                    If Core.ReplaceNullValueAsString(sLine(i), String.Empty) = String.Empty Then
                                        Continue For
                                    End If
                                    sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + ToSqlNumber(sLine(i)))
                                Case "DATETIME"
                                    sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(SetDateString(sLine(i))) + " ")
                                Case Else
                                    sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                            End Select
                        ElseIf SystemContext.SysInfo.SQLType = 0 Then
                            Select Case htColumnsSetting(i)("ColumnType").ToString().ToUpper()
                                Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                                    If Core.ReplaceNullValueAsString(sLine(i), String.Empty) = String.Empty Then
                                        Continue For
                                    End If
                                    sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + ToSqlNumber(sLine(i)))
                                Case "DATETIME"
                                    sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(SetDateString(sLine(i))) + " ")
                                Case Else
                                    sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                            End Select
                        Else

                            ' Under any other SQLType the value is trimmed and then passed as text
                            ' whatever its type. sLine(i) must not be Nothing, because Trim is
                            ' called on it directly.
                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(sLine(i).Trim()) + " ")
                        End If
                End Select
            End If
        Next

        '条件の生成
        isFirstValue = True
        ' WHERE is always appended, so the settings need at least one column with a nonzero
        ' ColumnKey for the statement to have a condition.
        sb.Append(" WHERE ")
        For i = 0 To htColumnsSetting.Length - 1
            If CInt(htColumnsSetting(i)("ColumnKey")) <> 0 Then
                If isFirstValue Then
                    isFirstValue = False
                Else
                    sb.Append(" AND ")
                End If
                If SystemContext.SysInfo.SQLType = 1 Then
                    Select Case htColumnsSetting(i)("ColumnType").ToString().ToUpper()
                        Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                            ' Key values are not checked for emptiness, so an empty numeric key
                            ' makes ToSqlNumber throw a FormatException instead of matching null.
                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + ToSqlNumber(sLine(i)))
                        Case "DATETIME"
                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(SetDateString(sLine(i))) + " ")
                        Case Else
                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                    End Select
                ElseIf SystemContext.SysInfo.SQLType = 0 Then
                    Select Case htColumnsSetting(i)("ColumnType").ToString().ToUpper()
                        Case "NUMBER", "NUMERIC", "INT", "DECIMAL"
                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =" + ToSqlNumber(sLine(i)))
                        Case "DATETIME"
                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(SetDateString(sLine(i))) + " ")
                        Case Else
                            sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(sLine(i)) + " ")
                    End Select
                Else

                    ' Key values under any other SQLType are trimmed exactly as the SET values
                    ' are, so both sides are formatted alike.
                    sb.Append("[" + htColumnsSetting(i)("ColumnID").ToString() + "] =  " + SqlHelper.GetSqlCharForString(sLine(i).Trim()) + " ")
                End If

            End If
        Next

        ' The WHERE conditions follow the SET list directly in the same builder.
        Return sb

    End Function
#End Region

End Class
