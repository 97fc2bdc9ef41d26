Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' T70_システム設定マスタ（区分 SYS_CODE_ID ごとのコード CODE_NO と設定値 CONSTANT01～10）
    ''' </summary>
    Public Class T070SigStgMst

        ''' <summary>区分・コードの行（なければ Nothing）</summary>
        Public Shared Function FindByPrimaryKey(sysCodeId As String, codeNo As String) As DataRow
            ' Both key parts are bound, and only the first row is returned. The class and code
            ' pair is treated as one setting.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070SigStgMst WHERE SYS_CODE_ID = :sys_code_id AND CODE_NO = :code_no")
                query.SetString("sys_code_id", sysCodeId)
                query.SetString("code_no", codeNo)
                Return query.GetFirstRow()
            End Using
        End Function

        ''' <summary>区分の一覧（CODE_NO 順）</summary>
        Public Shared Function GetCodeList(sysCodeId As String) As DataTable
            Dim table As New DataTable()
            ' Returns every column of each code in the class. An unknown class gives a table with
            ' no rows.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070SigStgMst WHERE SYS_CODE_ID = :sys_code_id ORDER BY CODE_NO")
                query.SetString("sys_code_id", sysCodeId)
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
