Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    Public Class T070DpcPlnTrxBDw

        Public Class DetailRow
            Public com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, syuyaku_kanri_no As String
            Public shohin_cd, shohin_nm, shohin_suryo, shohin_jyuryo, shohin_tanka, shohin_kingaku, shohin_biko01 As String
            Public shohin_biko02, shohin_biko03, shohin_biko04, shohin_biko05, shohin_biko06, shohin_biko07, shohin_biko08 As String
            Public shohin_biko09, shohin_biko10, torikomi_syori_kbn, toroku_ymd, koshin_ymd, koshin_login_group_id As String
            Public koshin_login_user_id, tax_rate_kbn As String
        End Class

    End Class

End Namespace
