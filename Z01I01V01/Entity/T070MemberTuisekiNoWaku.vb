Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_会員追跡番号枠（会員・PC、追跡番号識別コード・貨物商品コードごとの確保数 tsuiseki_no_kosu）
    ''' </summary>
    Public Class T070MemberTuisekiNoWaku

        ''' <summary>
        ''' ログイン中の会員・PCの枠ごとに、確保数と、まだ使える追跡番号の残り枚数 ZAN_MAISU
        ''' （T070TsuisekiNo の有効な範囲の、現在の番号から終了番号までの数の合計）
        ''' </summary>
        Public Shared Function GetTuisekiNoData() As DataTable
            Dim table As New DataTable
            ' For each frame, ZAN_MAISU sums TsuisekiNoTo - tsuiseki_no_now + 1 over matching
            ' ranges with canter_delete_flg '0' and RcdAplTmtYmd on or after today. A range at 100
            ' ending at 149 counts 50, and COALESCE gives 0 when no range matches. The frame's
            ' period test casts today to integer, while RcdAplTmtYmd is compared with today as
            ' bound.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT W.TsuisekiNoShikibetsuCD, W.KamotsuShohinCD, W.tsuiseki_no_kosu," &
                " (SELECT COALESCE(SUM(CAST(N.TsuisekiNoTo AS numeric) - CAST(N.tsuiseki_no_now AS numeric) + 1), 0) FROM T070TsuisekiNo N" &
                "   WHERE N.com_member_id = W.com_member_id AND N.com_pc_id = W.com_pc_id AND N.TsuisekiNoShikibetsuCD = W.TsuisekiNoShikibetsuCD" &
                "   AND N.KamotsuShohinCD = W.KamotsuShohinCD AND N.canter_delete_flg = '0' AND N.RcdAplTmtYmd >= :today) AS ZAN_MAISU" &
                " FROM T070MemberTuisekiNoWaku W WHERE W.com_member_id = :com_member_id AND W.com_pc_id = :com_pc_id" &
                " AND W.apl_stt_ymd <= CAST(:today AS integer) AND W.apl_tmt_ymd >= CAST(:today AS integer)")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("today", Utility.SqlHelper.ConvertSqlDataToLng())
                query.Fill(table)
            End Using
            Return table
        End Function

    End Class

End Namespace
