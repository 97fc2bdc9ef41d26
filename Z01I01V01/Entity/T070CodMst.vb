Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' T70_コードマスタ（コード区分 syscode1 ごとのコード code_no と名称 code_nm / 略称 code_ryaku_nm）
    ''' </summary>
    Public Class T070CodMst

        ''' <summary>コード区分・コードの行（なければ Nothing）</summary>
        Public Shared Function FindByPrimaryKey(syscode1 As String, codeNo As String) As DataRow
            ' The Return inside Using still disposes the query before the row is handed back. The
            ' result is Nothing when no row matches.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070CodMst WHERE syscode1 = :syscode1 AND code_no = :code_no")
                query.SetString("syscode1", syscode1)
                query.SetString("code_no", codeNo)
                Return query.GetFirstRow()
            End Using
        End Function

        ''' <summary>コード区分の一覧（コードが未設定の行は除く、code_no 順）</summary>
        Public Shared Function GetCodeList(syscode1 As String) As DataTable
            ' Blank codes are excluded. Under SQL comparison rules, a NULL code_no also fails this
            ' test and is excluded.
            Return Fill(syscode1, " AND TRIM(code_no) <> ''")
        End Function

        ''' <summary>コード区分の一覧（コードが未設定の行も含める）</summary>
        Public Shared Function GetCodeListAll(syscode1 As String) As DataTable
            ' Rows with blank or NULL codes are kept.
            Return Fill(syscode1, String.Empty)
        End Function

        ''' <summary>
        ''' condition is appended to the SQL verbatim, so it must be fixed text starting with " AND"
        ''' or be empty. Only syscode1 is bound as a parameter.
        ''' </summary>
        Private Shared Function Fill(syscode1 As String, condition As String) As DataTable
            Dim table As New DataTable
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070CodMst WHERE syscode1 = :syscode1" & condition & " ORDER BY code_no")
                query.SetString("syscode1", syscode1)
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

    ''' <summary>コードマスタ（T070CodMst をコード区分名で引く）</summary>
    Public Class CodeMaster
        Inherits T070CodMst
    End Class

End Namespace
