Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' T70_コードマスタ（コード区分 syscode1 ごとのコード code_no と名称 code_nm / 略称 code_ryaku_nm）
    ''' </summary>
    Public Class T070CodMst

        ''' <summary>コード区分の一覧（code_no 順）</summary>
        Public Shared Function GetCodeList(syscode1 As String) As DataTable
            Dim table As New DataTable()
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070CodMst WHERE syscode1 = :syscode1 ORDER BY code_no")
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
