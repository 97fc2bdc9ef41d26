-- Seed: center linkage (parts 001/003, issue 10). A second member M0002 / P002 / U201 whose
-- shipments the login member M0001 / P01 / U001 handles (取扱施設), so that what one member sends
-- to the center stand-in reaches the other; the masters the slip telegrams (DENFD) read for M0001.

INSERT INTO T070UsrLinMst (com_member_id, com_pc_id, login_user_id, login_user_name, login_group_id, login_group_nm, del_kbn, toroku_ymd, koshin_ymd) VALUES
    ('M0002', 'P002', 'U201', '連携 次郎', 'G21', '連携元グループ', '0', now(), now())
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, pc_discrm_cd, com_member_nm, com_pc_nm,
    trd_stop_kbn, env_kbn, acd_status_lbk_xst, mlt_add_mode_kbn, ReservOptUtlPbyFlg, toroku_ymd, koshin_ymd) VALUES
    ('M0002', 'P002', 20000101, 99991231, '', '連携物産', '連携PC2', '0', '0', '0', '0', '1', now(), now())
ON CONFLICT DO NOTHING;

INSERT INTO T070VerInf (com_member_id, com_pc_id, ver_sbt, table_name, update_ver, download_ver, before_check_date) VALUES
    ('M0002', 'P002', '04', ' ', '0', '0', '19700101090000'),
    ('M0002', 'P002', '05', ' ', '0', '0', '19700101090000'),
    ('M0002', 'P002', '06', ' ', '1.0.0', '1.0.0', '19700101090000')
ON CONFLICT DO NOTHING;

-- M0002 の出荷は M0001 が取扱施設として扱う
INSERT INTO T070MemberHndlngPlcLnkageDic (com_member_id, com_pc_id, login_user_id, syu_com_member_id, syu_com_pc_id, syu_login_user_id,
    moto_com_member_nm, syu_com_member_nm, apl_stt_ymd, apl_tmt_ymd, PytClnHndlngPlcDiv, TrcNumClnHndlngPlcDiv, toroku_ymd, koshin_ymd) VALUES
    ('M0002', 'P002', 'U201', 'M0001', 'P01', 'U001', '連携物産', '見本商事', 20000101, 99991231, '0', '0', now(), now())
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, login_user_nm, far_mot_cd, siten_ren_kahi_kbn, syu_print_kahi_kbn) VALUES
    ('M0001', 'P01', 'U001', 20000101, 99991231, '郵便 太郎', 'F01', '1', '1'),
    ('M0002', 'P002', 'U201', 20000101, 99991231, '連携 次郎', 'F21', '0', '1')
ON CONFLICT DO NOTHING;

-- 種別の組 → 貨物商品（ゆうパック 00101、郵便 00301）
INSERT INTO T070ConvrnPslClaCgoPdt (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, yupack_oufuk_kbn, kukoriyo_kbn,
    leisure_kbn, over_25kg_kbn, daibiki_matome_kbn, label_print_shohin_cd, kamotsu_shohin_cd, tyui_cd, yubin_sbt_cd, tokusyu_tori_cd,
    tsuiseki_no_shikibetsu_cd, yuubin_bunrui_cd) VALUES
    ('0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '00101', '101', '00', '', '', '01', '101'),
    ('2', '0', '0', '0', '0', '0', '0', '0', '0', '0', '00301', '301', '00', '21010', '', '03', '301')
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, mot_far_nm, opt_fix_dat_kbn,
    shop_cop_cd, shop_cd, LbrCorCod, LbrOBsCod, toroku_ymd, koshin_ymd) VALUES
    ('M0001', 'P01', 'F01', 20000101, 99991231, '本社料金', '0', '1000', '131001', '1000', '131001', now(), now()),
    ('M0002', 'P002', 'F21', 20000101, 99991231, '連携料金', '0', '1000', '131003', '1000', '131003', now(), now())
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberFarPdtDic (com_member_id, com_pc_id, far_mot_cd, kamotsu_sho_cd, apl_stt_ymd, apl_tmt_ymd, ent_cod, bes_cod, dep001_cod, dep002_cod) VALUES
    ('M0001', 'P01', 'F01', '00101', 20000101, 99991231, '1310010001', '000001', '0000000001', '000001'),
    ('M0001', 'P01', 'F01', '00301', 20000101, 99991231, '1310010001', '000001', '0000000001', '000002'),
    ('M0002', 'P002', 'F21', '00101', 20000101, 99991231, '1310030001', '000001', '0000000001', '000001'),
    ('M0002', 'P002', 'F21', '00301', 20000101, 99991231, '1310030001', '000001', '0000000001', '000002')
ON CONFLICT DO NOTHING;

-- 支店連携の連携先店舗
INSERT INTO T070MemberBchShpLnkageDic (com_member_id, com_pc_id, login_user_id, lin_shop_seq, apl_stt_ymd, apl_tmt_ymd,
    lin_shop_nm, lin_shop_cop_cd, lin_shop_cd, lin_shop_print_xst) VALUES
    ('M0001', 'P01', 'U001', '01', 20000101, 99991231, '銀座店', '2000', '131002', '1')
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberPdtBchShpLnkageDic (com_member_id, com_pc_id, login_user_id, lin_shop_seq, kamotsu_sho_cd, apl_stt_ymd, apl_tmt_ymd,
    ent_cod, bes_cod, dep001_cod, dep002_cod) VALUES
    ('M0001', 'P01', 'U001', '01', '00101', 20000101, 99991231, '1310020001', '000001', '0000000001', '000003'),
    ('M0001', 'P01', 'U001', '01', '00301', 20000101, 99991231, '1310020001', '000001', '0000000001', '000004')
ON CONFLICT DO NOTHING;

INSERT INTO T060LPMember (LblPrtMemberNum, RcdAplSttYmd, RcdAplTmtYmd, MemberInChrgBchShpCod, SysDelFlg) VALUES
    ('M0001', '20000101', '99991231', '131001', '0'),
    ('M0002', '20000101', '99991231', '131003', '0')
ON CONFLICT DO NOTHING;

INSERT INTO T030CmnYpkFareCalcMst (EntCod, BEsCod, Dep001Cod, Dep002Cod, RcdAplSttYmd, RcdAplTmtYmd, FarPtnNum, SysDelFlg) VALUES
    ('0000000000', '000000', '0000000000', '000000', '20000101', '99991231', '01', '0'),
    ('1310010001', '000001', '0000000001', '000001', '20000101', '99991231', '01', '0')
ON CONFLICT DO NOTHING;

INSERT INTO T070PodStg (com_member_id, com_pc_id, login_user_id, matome_use, sokin_kbn, daibiki_sokin_kbn, del_kbn) VALUES
    ('M0001', 'P01', 'U001', '0', '0', '2', '0'),
    ('M0002', 'P002', 'U201', '0', '0', '2', '0')
ON CONFLICT DO NOTHING;
