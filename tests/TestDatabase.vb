Imports Byd.Connection

''' <summary>テストが作る行・読む値（:name の値は名前と値を交互に渡す）</summary>
Public Module TestDatabase

    Public Sub Sql(text As String, ParamArray nameValues As String())
        Prepared(text, nameValues).ExecuteNoQuery()
    End Sub

    ''' <summary>1 行目の 1 列目</summary>
    Public Function Value(text As String, ParamArray nameValues As String()) As String
        Return DBHelper.GetString(Prepared(text, nameValues).GetFirstRow()(0))
    End Function

    ''' <summary>行ごとに列を「,」でつないだもの</summary>
    Public Function Values(text As String) As String()
        Dim table As New DataTable()
        Prepared(text).Fill(table)
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    Private Function Prepared(text As String, ParamArray nameValues As String()) As PreparedQuery
        Dim query = DataAccess.GetInstance().CreatePreparedQuery(text)
        For i = 0 To nameValues.Length - 1 Step 2
            query.SetString(nameValues(i), nameValues(i + 1))
        Next
        Return query
    End Function

End Module
