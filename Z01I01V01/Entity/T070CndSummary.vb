Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_集約条件（ログインユーザーの送り状種別 comprint_no ごとの集約区分 shuyaku_kbn と、集約でまとめる項目の区分）
    ''' </summary>
    Public Class T070CndSummary

        ''' <summary>
        ''' ログインユーザーの集約条件を送り状種別ごとに返す。processModel が "1"（集約）なら集約する（shuyaku_kbn が 1 の）
        ''' 種別だけ、comprintNo が空でなければその種別だけ。
        ''' </summary>
        Public Shared Function GetCndSummaryData(processModel As String, comprintNo As String) As DataTable
            Dim table As New DataTable()
            ' All four identity filters come from SystemContext. Before Initialize fills them they
            ' may be empty, and then only rows with empty identifiers match.
            Dim sql = "SELECT * FROM T070CndSummary WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" &
                " AND login_group_id = :login_group_id AND login_user_id = :login_user_id"
            ' Only the exact value "1" restricts the result to shuyaku_kbn '1'. Any other value,
            ' including Nothing, returns every category.
            If processModel = "1" Then sql &= " AND shuyaku_kbn = '1'"
            ' Nothing compares equal to an empty string here, so both mean no category filter.
            ' This condition must stay identical to the one guarding the parameter binding below.
            If comprintNo <> String.Empty Then sql &= " AND comprint_no = :comprint_no"
            ' Ordering by comprint_no gives one stable row order per category.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(sql & " ORDER BY comprint_no")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("login_group_id", SystemContext.LoginGroupID)
                query.SetString("login_user_id", SystemContext.LoginUserID)
                If comprintNo <> String.Empty Then query.SetString("comprint_no", comprintNo)
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
