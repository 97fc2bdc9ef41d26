-- ログインする会員・PC・ユーザー（LabelPrintClient.exe.config は M0001 / P01 / U001）

INSERT INTO T070UsrLinMst (com_member_id, com_pc_id, login_user_id, login_user_name, login_group_id, login_group_nm, del_kbn, toroku_ymd, koshin_ymd) VALUES
    ('M0001', 'P01', 'U001', '郵便 太郎', 'G01', '出荷グループ', '0', now(), now()),
    ('M0001', 'P01', 'U002', '郵便 花子', 'G01', '出荷グループ', '0', now(), now())
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, pc_discrm_cd, com_member_nm, com_pc_nm,
    trd_stop_kbn, platform_id, db_sbt, env_kbn, acd_status_lbk_xst, tel_dic_use_kbn, mlt_add_mode_kbn, cst_xst, cst_biko,
    FrzUtlPbyFlg, ReservOptUtlPbyFlg, QRCodePriChrUtlPbyFlg, NumWthYuhMalUtlPbyFlg, LblLyoutrFncUtlPbyFlg,
    ReservLnkageUtlPbyFlg, FixLnkageUtlPbyFlg, toroku_ymd, koshin_ymd, koshin_login_group_id, koshin_login_user_id) VALUES
    ('M0001', 'P01', 20000101, 99991231, '', '見本商事', '出荷PC1', '0', '01', '0', '0', '0', '1', '0', '0', '',
     '0', '1', '0', '0', '1', '1', '1', now(), now(), ' ', ' ')
ON CONFLICT DO NOTHING;
