Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_ログインユーザーマスタ（会員・PCごとのユーザーとそのグループ）
    ''' </summary>
    Public Class T070UsrLinMst

        ''' <summary>ログイン中のグループのユーザー（同じ会員・PC、削除されていないもの）</summary>
        Public Shared Function GetUserLinMstData() As DataTable
            Dim table As New DataTable()
            ' Rows with del_kbn other than '0' are left out. Ordering by login_user_id gives a
            ' stable list order.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070UsrLinMst WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" &
                " AND login_group_id = :login_group_id AND del_kbn = '0' ORDER BY login_user_id")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("login_group_id", SystemContext.LoginGroupID)
                query.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>ユーザーのログイングループID（登録がなければ空）</summary>
        Public Shared Function GetLoginGroupCD(comMemberId As String, comPcId As String, loginUserId As String) As String
            ' Takes the keys as arguments instead of reading SystemContext, so it works for any
            ' user. The group is not part of the condition, so only the first matching row's
            ' login_group_id is returned.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT login_group_id FROM T070UsrLinMst WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND login_user_id = :login_user_id")
                query.SetString("com_member_id", comMemberId)
                query.SetString("com_pc_id", comPcId)
                query.SetString("login_user_id", loginUserId)
                Dim row = query.GetFirstRow()
                Return If(row Is Nothing, String.Empty, DBHelper.GetString(row("login_group_id")))
            End Using
        End Function

    End Class

End Namespace
