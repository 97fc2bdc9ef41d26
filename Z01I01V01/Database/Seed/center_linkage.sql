-- センター連携: 連携先の会員 M0002 / P002 / U201（出荷を M0001 / P01 / U001 が取扱施設として扱う）と、送り状電文（DENFD）が読むマスタ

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

-- 取扱施設連携
INSERT INTO T070MemberHndlngPlcLnkageDic (com_member_id, com_pc_id, login_user_id, syu_com_member_id, syu_com_pc_id, syu_login_user_id,
    moto_com_member_nm, syu_com_member_nm, apl_stt_ymd, apl_tmt_ymd, PytClnHndlngPlcDiv, TrcNumClnHndlngPlcDiv, toroku_ymd, koshin_ymd) VALUES
    ('M0002', 'P002', 'U201', 'M0001', 'P01', 'U001', '連携物産', '見本商事', 20000101, 99991231, '0', '0', now(), now())
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, login_user_nm, far_mot_cd, siten_ren_kahi_kbn, syu_print_kahi_kbn, Center_send_flg) VALUES
    ('M0002', 'P002', 'U201', 20000101, 99991231, '連携 次郎', 'F21', '0', '0', '0')
ON CONFLICT DO NOTHING;

-- 種別の組 → 貨物商品（ゆうパック 601 は貨物商品コード 101、チルドゆうパック 602 は 102、郵便 801 は 801 で郵便種別コード 21010）
INSERT INTO T070ConvrnPslClaCgoPdt (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, label_print_shohin_cd,
    kamotsu_shohin_cd, tyui_cd, yubin_sbt_cd) VALUES
    ('0', '1', '0', '0', '0', '602', '102', '00', '')
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, mot_far_nm, opt_fix_dat_kbn,
    shop_cop_cd, shop_cd, LbrCorCod, LbrOBsCod) VALUES
    ('M0002', 'P002', 'F21', 20000101, 99991231, '連携物産 料金', '0', '100', '00103', '100', '00103')
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberFarPdtDic (com_member_id, com_pc_id, far_mot_cd, kamotsu_sho_cd, apl_stt_ymd, apl_tmt_ymd, ent_cod, bes_cod, dep001_cod, dep002_cod, LblPrtMemberPytMtdCod) VALUES
    ('M0001', 'P01', 'F001', '602', 20000101, 99991231, '10000001', '00000001', '00000001', '00000002', '1'),
    ('M0002', 'P002', 'F21', '601', 20000101, 99991231, '10000003', '00000001', '00000001', '00000001', '1'),
    ('M0002', 'P002', 'F21', '801', 20000101, 99991231, '10000003', '00000001', '00000001', '00000002', '1')
ON CONFLICT DO NOTHING;

-- 支店連携の連携先店舗
INSERT INTO T070MemberBchShpLnkageDic (com_member_id, com_pc_id, login_user_id, lin_shop_seq, apl_stt_ymd, apl_tmt_ymd,
    lin_shop_nm, lin_shop_cop_cd, lin_shop_cd, lin_shop_print_xst) VALUES
    ('M0001', 'P01', 'U001', '01', 20000101, 99991231, '銀座店', '2000', '131002', '1')
ON CONFLICT DO NOTHING;

INSERT INTO T070MemberPdtBchShpLnkageDic (com_member_id, com_pc_id, login_user_id, lin_shop_seq, kamotsu_sho_cd, apl_stt_ymd, apl_tmt_ymd,
    ent_cod, bes_cod, dep001_cod, dep002_cod) VALUES
    ('M0001', 'P01', 'U001', '01', '601', 20000101, 99991231, '10000002', '00000001', '00000001', '00000003'),
    ('M0001', 'P01', 'U001', '01', '801', 20000101, 99991231, '10000002', '00000001', '00000001', '00000004')
ON CONFLICT DO NOTHING;

INSERT INTO T060LPMember (LblPrtMemberNum, RcdAplSttYmd, RcdAplTmtYmd, MemberInChrgBchShpCod, SysDelFlg) VALUES
    ('M0001', '20000101', '99991231', '131001', '0'),
    ('M0002', '20000101', '99991231', '131003', '0')
ON CONFLICT DO NOTHING;

INSERT INTO T030CmnYpkFareCalcMst (EntCod, BEsCod, Dep001Cod, Dep002Cod, RcdAplSttYmd, RcdAplTmtYmd, FarPtnNum, SysDelFlg) VALUES
    ('0000000000', '000000', '0000000000', '000000', '20000101', '99991231', '01', '0')
ON CONFLICT DO NOTHING;

INSERT INTO T070PodStg (com_member_id, com_pc_id, login_user_id, matome_use, sokin_kbn, daibiki_sokin_kbn, del_kbn) VALUES
    ('M0002', 'P002', 'U201', '0', '0', '2', '0')
ON CONFLICT DO NOTHING;
