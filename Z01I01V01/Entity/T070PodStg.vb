Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_代引設定（会員・PC・ユーザーごと。matome_use "0" は一括送金を使わない）
    ''' </summary>
    Public Class T070PodStg

        ''' <summary>
        ''' Takes the keys as arguments instead of reading SystemContext, so any user's rows can be
        ''' fetched. Every column of the matching rows is returned.
        ''' </summary>
        Public Shared Function GetPodStgList(comMemberId As String, comPcId As String, loginUserId As String) As DataTable
            Dim table As New DataTable
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070PodStg WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND login_user_id = :login_user_id")
                query.SetString("com_member_id", comMemberId)
                query.SetString("com_pc_id", comPcId)
                query.SetString("login_user_id", loginUserId)
                query.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>ログイン中のユーザーが一括送金を使うか（設定がなければ使わない）</summary>
        Public Shared Function GetMatomeUse() As Boolean
            Dim table = GetPodStgList(SystemContext.ComMemberID, SystemContext.ComPcID, SystemContext.LoginUserID)
            ' Only the first row is read. No row gives False, matome_use "0" gives False, and any
            ' other value such as "1" gives True.
            Return table.Rows.Count > 0 AndAlso DBHelper.GetString(table.Rows(0)("matome_use")) <> "0"
        End Function

    End Class

End Namespace
