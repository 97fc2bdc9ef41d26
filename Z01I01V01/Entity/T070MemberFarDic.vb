Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_会員料金辞書（会員・PC・料金元コードごと、適用期間 apl_stt_ymd～apl_tmt_ymd）
    ''' </summary>
    Public Class T070MemberFarDic

        ''' <summary>ログイン中の会員・PCに、本日適用の任意固定データ区分（opt_fix_dat_kbn "1"）の料金があるか</summary>
        Public Shared Function GetOptfixDatKbn() As Boolean
            ' COUNT(*) yields exactly one row even when nothing matches, so column 0 of the first
            ' row is the count and any count above zero gives True. today is bound once and used
            ' for both ends of the period.
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT COUNT(*) FROM T070MemberFarDic WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id" &
                " AND opt_fix_dat_kbn = '1' AND apl_stt_ymd <= :today AND apl_tmt_ymd >= :today")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("today", Utility.SqlHelper.ConvertSqlDataToLng())
                Return DBHelper.GetInt(query.GetFirstRow()(0)) > 0
            End Using
        End Function

    End Class

End Namespace
