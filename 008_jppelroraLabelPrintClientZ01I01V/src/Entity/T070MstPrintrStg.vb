Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_プリンタ設定マスタ（会員・PC・グループ・ユーザーの送り状 comprint_no ごとのプリンタ・トレイ・余白と、
    ''' 使うレイアウトの枝番 comprint_eda_no）
    ''' </summary>
    Public Class T070MstPrintrStg

        ''' <summary>ログイン中のユーザーの送り状 ht("comprint_no") の設定が、枝番 ht("comprint_eda_no") のレイアウトを使うようにする。</summary>
        Public Shared Sub UpdateEdaNo(da As DataAccess, ht As Hashtable)
            Using query = da.CreatePreparedQuery(
                "UPDATE T070MstPrintrStg SET comprint_eda_no = :comprint_eda_no, upd_ymd = now() WHERE com_member_id = :com_member_id" &
                " AND com_pc_id = :com_pc_id AND login_group_id = :login_group_id AND login_user_id = :login_user_id AND comprint_no = :comprint_no")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("login_group_id", SystemContext.LoginGroupID)
                query.SetString("login_user_id", SystemContext.LoginUserID)
                query.SetString("comprint_no", ht("comprint_no").ToString())
                query.SetString("comprint_eda_no", ht("comprint_eda_no").ToString())
                query.ExecuteNoQuery()
            End Using
        End Sub

    End Class

End Namespace
