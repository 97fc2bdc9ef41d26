Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    Public Class T070DpcPlnTrxHer

        Public Class HeadRow
            Public com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no As String
            Public syuyaku_kanri_no, moto_commember_id, moto_pc_id, moto_login_group_id, moto_login_user_id, moto_login_group_nm As String
            Public moto_login_user_nm, moto_zip, moto_tel, moto_jis, moto_adr_banchi, moto_adr_gou, moto_adr_biru As String
            Public template_no, todoke_group_cd, todoke_group_bat_no, syori_no, okyakusama_kanri_no, tsuiseki_no As String
            Public daihyo_tsuiseki_no, uketsuke_ymd, haisoyoteidd_ymd, haisoyoteitime_kbn, hassou_ymd, syukka_kigen_ymd As String
            Public tochaku_kigen_ymd, yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, haitatsu_zon_shiteiyubin_sbt As String
            Public print_no, todoke_kokyaku_key_cd, todoke_kokyaku_zip, todoke_kokyaku_adr1, todoke_kokyaku_adr2 As String
            Public todoke_kokyaku_adr3, todoke_kokyaku1_nm, todoke_kokyaku2_nm, todoke_kokyakukana1_kn, todoke_kokyakukana2_kn As String
            Public todoke_keisho_kbn, todoke_kokyaku_tel, todoke_mail1_adr, todoke_mail1_sbt, todoke_mail2_adr As String
            Public todoke_mail2_sbt, todoke_kyokudome_kbn, todoke_kyokudome_zip, todoke_kyokudome_shiten_nm, todoke_kyokudome_adr As String
            Public todoke_kyokudomemail_kbn, todoke_haitatsumail_kbn, todoke_saihaitatsumail_kbn, todoke_kokyaku_jis As String
            Public todoke_customerbar_cd, goirai_kokyaku_key_cd, goirai_riyo_doitsu_kbn, goirai_syuka_doitsu_kbn As String
            Public goirai_kokyaku_zip, goirai_kokyaku_adr1, goirai_kokyaku_adr2, goirai_kokyaku_adr3, goirai_kokyaku1_nm As String
            Public goirai_kokyaku2_nm, goirai_kokyakukana1_kn, goirai_kokyakukana2_kn, goirai_keisho_kbn, goirai_kokyaku_tel As String
            Public goirai_mail1_adr, goirai_mail1_sbt, goirai_mail2_adr, goirai_mail2_sbt, goirai_niokurishiji_kbn As String
            Public goirai_todokemail_kbn, goirai_todokehagaki_kbn, goirai_kokyaku_jis, goirai_customerbar_cd, goirai_mailriyo_kbn As String
            Public syuka_kokyaku_key_cd, syuka_renkei_kbn, lin_shop_cop_cd, syuka_iraisaki_tensho_cd, lin_shop_nm As String
            Public syuka_kokyaku_zip, syuka_kokyaku_adr1, syuka_kokyaku_adr2, syuka_kokyaku_adr3, syuka_kokyaku1_nm As String
            Public syuka_kokyaku2_nm, syuka_kokyakukana1_kn, syuka_kokyakukana2_kn, syuka_keisho_kbn, syuka_kokyaku_tel As String
            Public syuka_kokyaku_jis, jyuchu_no, waremono_kbn, namamono_kbn, binrui_kbn, sakasama_ng_kbn, shitadumi_ng_kbn As String
            Public size_kbn, shohin_jyuryo_amn, shikii_jyuryo, over_25kg_kbn, nimotsu_amn, songaiyosyo_amn, haitatsushitei_sbt As String
            Public haitatsushitei_ymd, haitatsushitei_yobi_sbt, haitatsushitei_zon_kbn, sashidashi_kbn, yupack_oufukuwari_kbn As String
            Public yupack_suryowari_kbn, yupack_fukusuwari_kbn, yupack_doitsuwari_kbn, yupack_seisakuwari_kbn, setshohin_cd As String
            Public setshohin_kbn, sou_kosu, yuso_kosu, yuso_kosu_eda_no, yuso_kosu_syuyaku_no, kiji1_nm, kiji2_nm As String
            Public free_biko01, free_biko02, free_biko03, free_biko04, free_biko05, free_biko06, free_biko07, free_biko08 As String
            Public free_biko09, free_biko10, kukoriyo_kbn, kuko_delvrydaynumutlmapIds, kuko_delvrydaynumpslnum As String
            Public kuko_delvrydaynumobscod, kokusya_nm, riyobin_nm, leisure_kbn, play_ymd, play_hh, club_honsu As String
            Public fukurosyuka_ymd, okurijyo_place_kbn, saki_com_member_id, saki_com_pc_id, saki_login_group_id As String
            Public saki_login_user_id, saki_login_group_nm, saki_login_user_nm, saki_zip, saki_tel, saki_jis, saki_adr_banchi As String
            Public saki_adr_gou, saki_adr_biru, saki_okuri_inf_kbn, saki_okuri_inf_mail_adr, syuka_kibou_kbn, syuka_ymd As String
            Public syuka_zon_kbn, shiten_renkei_kbn, daibiki_shinadai_kingaku, daibiki_shinashohizei_kingaku, daibiki_shinakazei_kingaku As String
            Public daibiki_shinainshizei_kingaku, daibiki_shinasokin_amn, daibiki_shinasokin_kingaku, daibiki_matome_kbn As String
            Public daibiki_sokin_kbn, unchin_amn, fukurounchin_amn, kihonryokin_amn, warimashi_amn, sokutatsushitei_amn As String
            Public horei_amn, waribiki_amn, yuubinsyokei_amn, kakitome_amn, shizai_amn, daibiki_hikikae_amn, chosei_amn As String
            Public sonota_amn, unchinshohizei_amn, ryosyu_amn, tomeoki_kikan, zip_error_kbn, comgyoshu_kbn, kamotsushohin_cd As String
            Public tokushuyuso_kbn, shiwake_no, haiten_cd, jigyoshoshishobako_kbn, chakuunchin_cd, shiharai_kbn As String
            Public tokuryokin_sbt, ryokin_taikei_kbn, ryokin_sizeorjyuryo, ryokin_calc_kbn, ryokin_calc_error_kbn As String
            Public shohizei_bear_kbn, shohizei_calc_kbn, hikikaekin_calc_sbt, sashidashi_zip, sashidashi_ken_jis As String
            Public sashidashi_shiku_jis, chitai_kbn, kofu_sbt, kanyusya_nm, furikae_account, sogo_account, matome_sokin_amn As String
            Public matome_sokin_kingaku, matome_kakikomi_ymd, matome_nyukin_ymd, matome_keiri_ymd, matome_kessai_sbt As String
            Public torikomi_ymd, saki_renkeijushin_ymd, syuyaku_ymd, saki_renkeisoshin_ymd, okuriprint_ymd, hikaeprint_ymd As String
            Public yoyakumake_ymd, khikiukemake_ymd, tsuiseki_no_ymd, unchincalc_ymd, todoke_mailmake_ymd, goirai_mailsoshin_ymd As String
            Public sashidashiprint_ymd, juryosyoprint_ymd, oguchifdmake_ymd, okuripreprint_ymd, khikiuke_sagyo_ymd As String
            Public haikan_sagyo_ymd, jiko_sagyo_ymd, daibikisokin_sagyo_ymd, hai_statussyuyaku_cd, hai_statusmeisai_cd As String
            Public syukkamotosaki_kbn, input_kbn, input_hojo_kbn, unchin_siyo_kbn, yumail_spsiyo_kbn, trans_sokosu_suryo As String
            Public trans_fukusuko_suryo, trans_daibiki_shinadai_kingaku, trans_daibiki_shinashohizei_kingaku, trans_kamotsu_amn As String
            Public trans_shohin_jyuryo, trans_shikii_jyuryo, trans_songaiyosyo_amn, del_kbn, toroku_ymd, koshin_ymd As String
            Public koshin_login_group_id, koshin_login_user_id, yoyaku_shikibetsu_cd, cvs_hanbetsu_cd, cvs_gyosya_cd As String
            Public cvs_cvs_cd, cvs_cvs_nm, cvs_tenpo_cd, cvs_tenpo_nm, cvs_ninsho_no, matome_shinadai_kingaku, matome_shinashohizei_kingaku As String
            Public matome_shinainshizei_kingaku, matome_shinakazei_kingaku, field_yobi01, field_yobi02, field_yobi03 As String
            Public field_yobi04, field_yobi05, field_yobi06, field_yobi07, field_yobi08, field_yobi09, field_yobi10 As String
        End Class

    End Class

End Namespace
