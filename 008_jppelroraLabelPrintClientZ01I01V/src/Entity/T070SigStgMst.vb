Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' T70_システム設定マスタ（設定区分 sig_cd とコード code_no ごとの設定値 CONSTANT01～04）
    ''' </summary>
    Public Class T070SigStgMst

        ''' <summary>設定区分・コードの行（なければ Nothing）</summary>
        Public Shared Function FindByPrimaryKey(sigCd As String, codeNo As String) As DataRow
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070SigStgMst WHERE sig_cd = :sig_cd AND code_no = :code_no")
                query.SetString("sig_cd", sigCd)
                query.SetString("code_no", codeNo)
                Return query.GetFirstRow()
            End Using
        End Function

        ''' <summary>設定区分の全行（コード順）</summary>
        Public Shared Function GetCodeList(sigCd As String) As DataTable
            Dim table As New DataTable
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070SigStgMst WHERE sig_cd = :sig_cd ORDER BY code_no")
                query.SetString("sig_cd", sigCd)
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
