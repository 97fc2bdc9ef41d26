Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_システムコントロール（会員・PC・グループ・ユーザーごとの設定 field1～field18）
    ''' </summary>
    Public Class T070SysControl

        ''' <summary>ログイン中のユーザーの行（なければ Nothing）</summary>
        Public Shared Function FindByPrimaryKey() As DataRow
            ' All four login keys come from SystemContext. The same user logged in under another
            ' group therefore reads a different row.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT * FROM T070SysControl WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" &
                " AND login_group_id = :login_group_id AND login_user_id = :login_user_id")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("login_group_id", SystemContext.LoginGroupID)
                query.SetString("login_user_id", SystemContext.LoginUserID)
                Return query.GetFirstRow()
            End Using
        End Function

        ''' <summary>発送情報保持日数（field18、未設定は 0）</summary>
        Public Shared Function GetHoujiDays() As Integer
            Dim row = FindByPrimaryKey()
            ' A missing row gives 0 instead of failing, so callers can treat "no settings yet" the
            ' same as "keep nothing".
            Return If(row Is Nothing, 0, DBHelper.GetInt(row("field18")))
        End Function

    End Class

End Namespace
