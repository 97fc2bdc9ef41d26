Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_印刷ラベル保管管理（会員・PC・ユーザーごとの送り状 comprint_no と、その扱いの区分）
    ''' </summary>
    Public Class T070PrtLblCnfMst

        ''' <summary>ログイン中のユーザーの送り状（printNo が空でなければその送り状だけ）</summary>
        ''' <param name="da">使う接続（Nothing なら共有の接続）</param>
        Public Shared Function GetPrintNoData(da As DataAccess, printNo As String) As DataTable
            ' Builds one SQL string for both cases. When printNo is empty, no comprint_no
            ' condition is added and every form of the user is returned.
            Dim table As New DataTable()
            Dim sql = "SELECT * FROM T070PrtLblCnfMst WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND login_user_id = :login_user_id"
            If printNo <> String.Empty Then sql &= " AND comprint_no = :comprint_no"
            ' If(da, ...) falls back to the shared instance when da is Nothing. GetYobi2Kbn calls
            ' it that way.
            Using query = If(da, DataAccess.GetInstance()).CreatePreparedQuery(sql & " ORDER BY comprint_no")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("login_user_id", SystemContext.LoginUserID)
                If printNo <> String.Empty Then query.SetString("comprint_no", printNo)
                query.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>送り状種別 comprint_no と名称 report_type_nm（userKubn が "1" ならログイン中のユーザーの、ほかは会員・PCの全ユーザーの送り状）</summary>
        Public Shared Function GetOkurijyoShubetuByUserKubn(userKubn As String) As DataTable
            Dim table As New DataTable()
            ' DISTINCT collapses a form held by several users of the same member and PC into one
            ' row. The inner join drops any form that has no row in T070DefLdgShtMst.
            Dim sql = "SELECT DISTINCT CNF.comprint_no, RPT.report_type_nm FROM T070PrtLblCnfMst AS CNF INNER JOIN T070DefLdgShtMst AS RPT ON CNF.comprint_no = RPT.comprint_no" &
                " WHERE CNF.com_member_id = :com_member_id AND CNF.com_pc_id = :com_pc_id"
            ' Any userKubn other than "1", including an empty one, lists the forms of every user
            ' of the member and PC.
            If userKubn = "1" Then sql &= " AND CNF.login_user_id = :login_user_id"
            Using query = DataAccess.GetInstance().CreatePreparedQuery(sql & " ORDER BY CNF.comprint_no")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("login_user_id", SystemContext.LoginUserID)
                query.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>ログイン中のユーザーの送り状の追跡番号の区切り（"4-4-4" のような桁数の並び。なければ空）</summary>
        Public Shared Function GetYobi2Kbn(printNo As String) As String
            Dim table = GetPrintNoData(Nothing, printNo)
            ' The empty check is needed because GetPrintNoData returns all of the user's forms
            ' when printNo is empty. Without it, the first form's yobi2_kbn would be returned.
            Return If(printNo = String.Empty OrElse table.Rows.Count = 0, String.Empty, DBHelper.GetString(table.Rows(0)("yobi2_kbn")))
        End Function

        ''' <summary>ログイン中のユーザーの送り状 ht("comprint_no") の行を、そのコピーの送り状（comprint_no#コピー番号）にも作る。</summary>
        Public Shared Sub SelectInsertCopyData(da As DataAccess, ht As Hashtable)
            ' INSERT ... SELECT copies the matching row and replaces only comprint_no with the
            ' copy's number; every other listed column keeps its value. If the user has no row for
            ' the source form, nothing is inserted.
            Using query = da.CreatePreparedQuery(
                "INSERT INTO T070PrtLblCnfMst (com_member_id, com_pc_id, login_user_id, comprint_no, RcdAplSttYmd, RcdAplTmtYmd," &
                " convenience_uketori_kbn, ittai_picking_kbn, ittai_paid_kbn, yobi2_kbn) SELECT com_member_id, com_pc_id, login_user_id, :copy_print_no," &
                " RcdAplSttYmd, RcdAplTmtYmd, convenience_uketori_kbn, ittai_picking_kbn, ittai_paid_kbn, yobi2_kbn FROM T070PrtLblCnfMst" &
                " WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND login_user_id = :login_user_id AND comprint_no = :comprint_no")
                ' The new form number comes from T070DefLdgShtMst.CopyPrintNo(ht), so it matches
                ' the copy key used for the master rows.
                query.SetString("copy_print_no", T070DefLdgShtMst.CopyPrintNo(ht))
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("login_user_id", SystemContext.LoginUserID)
                query.SetString("comprint_no", ht("comprint_no").ToString())
                query.ExecuteNoQuery()
            End Using
        End Sub

    End Class

End Namespace
