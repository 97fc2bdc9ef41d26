Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

Namespace Biz

    ''' <summary>
    ''' 業務共通処理：出荷の差出に使う料金商品（差出店・お客様コード・料金支払方法）を会員の辞書から引く
    ''' </summary>
    Public Class BizCommon

        ''' <summary>引く目的（どれも同じ項目を返す）</summary>
        Public Enum GETKIND
            Standard
            SHIP_SHOP_INFO
            JURYOSYO
        End Enum

        ''' <summary>
        ''' 出荷の利用者の料金元（T070MemberLinDic → T070MemberFarDic）で、出荷の郵便種別の商品（T070ConvrnPslClaCgoPdt、
        ''' record に返す）にあたる本日適用の料金商品（T070MemberFarPdtDic）を dt に入れる（列 fd_shop_cop_cd, fd_shop_cd,
        ''' fpd_ent_cod, fpd_bes_cod, fpd_dep001_cod, fpd_dep002_cod, fpd_LblPrtMemberPytMtdCod）。見つからなければ False と msg。
        ''' </summary>
        Public Shared Function GetDaibikiKbnStandard(trx As T070DpcPlnTrxHer.T070DpcPlnTrxData, ByRef record As DataRow, dt As DataTable, ByRef msg As String, kind As GETKIND) As Boolean
            ' One value of today is taken before both queries and bound to all six date checks, so
            ' each dictionary row must cover the same day. Both bounds are inclusive, so a row
            ' whose start or end equals today still matches.
            Dim today = Utility.SqlHelper.ConvertSqlDataToLng()
            ' Ordering by label_print_shohin_cd makes the lowest product code win when several
            ' products share one yubin_sbt.
            Using query = DataAccess.GetInstance().CreatePreparedQuery("SELECT * FROM T070ConvrnPslClaCgoPdt WHERE yubin_sbt = :yubin_sbt ORDER BY label_print_shohin_cd")
                query.SetString("yubin_sbt", trx.Head.yubin_sbt)
                ' Because record is ByRef, the caller keeps the product row even if the fare
                ' lookup below finds nothing. When no product exists for the postal type, record
                ' is Nothing.
                record = query.GetFirstRow()
            End Using
            ' Without a product row the fare query is skipped, and the code falls through to the
            ' same not-registered message.
            If record IsNot Nothing Then
                ' lin links the login user to a fare source code. fd and fpd must share that
                ' member, PC and fare source code, and fpd must also match the product code.
                Using query = DataAccess.GetInstance().CreatePreparedQuery(
                    "SELECT fd.shop_cop_cd AS fd_shop_cop_cd, fd.shop_cd AS fd_shop_cd, fpd.ent_cod AS fpd_ent_cod, fpd.bes_cod AS fpd_bes_cod," &
                    " fpd.dep001_cod AS fpd_dep001_cod, fpd.dep002_cod AS fpd_dep002_cod, fpd.LblPrtMemberPytMtdCod AS fpd_LblPrtMemberPytMtdCod" &
                    " FROM T070MemberLinDic lin, T070MemberFarDic fd, T070MemberFarPdtDic fpd" &
                    " WHERE lin.com_member_id = :com_member_id AND lin.com_pc_id = :com_pc_id AND lin.login_user_id = :login_user_id" &
                    " AND fd.com_member_id = lin.com_member_id AND fd.com_pc_id = lin.com_pc_id AND fd.far_mot_cd = lin.far_mot_cd" &
                    " AND fpd.com_member_id = lin.com_member_id AND fpd.com_pc_id = lin.com_pc_id AND fpd.far_mot_cd = lin.far_mot_cd" &
                    " AND fpd.kamotsu_sho_cd = :kamotsu_sho_cd" &
                    " AND lin.apl_stt_ymd <= :today AND lin.apl_tmt_ymd >= :today AND fd.apl_stt_ymd <= :today AND fd.apl_tmt_ymd >= :today" &
                    " AND fpd.apl_stt_ymd <= :today AND fpd.apl_tmt_ymd >= :today")
                    query.SetString("com_member_id", trx.Head.com_member_id)
                    query.SetString("com_pc_id", trx.Head.com_pc_id)
                    query.SetString("login_user_id", trx.Head.login_user_id)
                    ' The product code from the first query becomes kamotsu_sho_cd here, which
                    ' links the two lookups.
                    query.SetString("kamotsu_sho_cd", DBHelper.GetString(record("label_print_shohin_cd")))
                    query.SetString("today", today)
                    ' Success depends on the number of rows this fill reports, and msg is left
                    ' untouched on success.
                    If query.Fill(dt) > 0 Then Return True
                End Using
            End If
            ' Both failure paths, no product for the postal type or no fare product valid today,
            ' give this one message naming the yubin_sbt.
            msg = "郵便種別 " & trx.Head.yubin_sbt & " の料金商品が登録されていません。"
            Return False
        End Function

        ''' <summary>出荷連携のデータ：差出の料金商品（GetDaibikiKbnStandard と同じ）</summary>
        Public Shared Function GetDaibikiKbnSyukka(trx As T070DpcPlnTrxHer.T070DpcPlnTrxData, ByRef record As DataRow, dt As DataTable, ByRef msg As String, kind As GETKIND) As Boolean
            ' All three variants forward the same arguments to GetDaibikiKbnStandard, so any
            ' change there reaches every caller.
            Return GetDaibikiKbnStandard(trx, record, dt, msg, kind)
        End Function

        ''' <summary>支店直接の連携データ：差出の料金商品（GetDaibikiKbnStandard と同じ。連絡先 dtRenraku は引かない）</summary>
        Public Shared Function GetDaibikiKbnShitenCyokusetsu(trx As T070DpcPlnTrxHer.T070DpcPlnTrxData, ByRef record As DataRow, dt As DataTable, dtRenraku As DataTable, ByRef msg As String, kind As GETKIND) As Boolean
            Return GetDaibikiKbnStandard(trx, record, dt, msg, kind)
        End Function

        ''' <summary>全国の連携データ：差出の料金商品（GetDaibikiKbnStandard と同じ。連絡先・担当者は引かない）</summary>
        Public Shared Function GetDaibikiKbnZenkoku(trx As T070DpcPlnTrxHer.T070DpcPlnTrxData, ByRef record As DataRow, dt As DataTable, dtRenraku As DataTable, dtCusStaff As DataTable, ByRef msg As String, kind As GETKIND) As Boolean
            Return GetDaibikiKbnStandard(trx, record, dt, msg, kind)
        End Function

    End Class

End Namespace
