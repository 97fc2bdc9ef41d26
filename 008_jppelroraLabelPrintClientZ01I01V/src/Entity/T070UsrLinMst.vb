Imports Byd.Connection

Namespace Entity

    ''' <summary>
    ''' T70_ログインユーザーマスタ（会員・PC・ユーザーごとのグループ）
    ''' </summary>
    Public Class T070UsrLinMst

        ''' <summary>ユーザーのログイングループID（登録がなければ空）</summary>
        Public Shared Function GetLoginGroupCD(comMemberId As String, comPcId As String, loginUserId As String) As String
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
