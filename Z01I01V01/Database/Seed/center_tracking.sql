-- 追跡番号・ユーザー・代引の設定（M0001 / P01）: 枠 01/100 は残り 10 %（閾値 20 % 未満で新しい番号を取る）、枠 02/200 は残り 100 %

INSERT INTO T070MemberTuisekiNoWaku (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, tsuiseki_no_kosu,
    apl_stt_ymd, apl_tmt_ymd, toroku_ymd, koshin_ymd, koshin_login_group_id, koshin_login_user_id) VALUES
    ('M0001', 'P01', '01', '100', 1000, 20000101, 99991231, now(), now(), ' ', ' '),
    ('M0001', 'P01', '02', '200', 500, 20000101, 99991231, now(), now(), ' ', ' ')
ON CONFLICT DO NOTHING;

INSERT INTO T070TsuisekiNo (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, TsuisekiNoFrom, TsuisekiNoTo,
    tsuiseki_no_now, conp_ymd, loop_kbn, tsuisekino_sbt, get_ymd, canter_send_flg, canter_delete_flg, RcdAplSttYmd, RcdAplTmtYmd) VALUES
    ('M0001', 'P01', '01', '100', '100000001000', '100000001999', '100000001900', '99991231', '0', '1', '20250101000000', '0', '0', '20250101', '99991231'),
    ('M0001', 'P01', '02', '200', '200000002000', '200000002499', '200000002000', '99991231', '0', '1', '20250101000000', '0', '0', '20250101', '99991231')
ON CONFLICT DO NOTHING;

-- 郵便種別の組み合わせ → 追跡番号識別コード・郵便分類コード（ゆうパック、ゆうパック代引）
INSERT INTO T070ConvrnPslClaCgoPdt (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, label_print_shohin_cd,
    tsuiseki_no_shikibetsu_cd, yuubin_bunrui_cd) VALUES
    ('1', '0', '0', '0', '0', '00101', '01', '100'),
    ('1', '0', '0', '1', '0', '00102', '02', '200')
ON CONFLICT DO NOTHING;

-- センターに知らせるこのPCのユーザー（未送信）
INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, login_user_nm, far_mot_cd,
    siten_ren_kahi_kbn, syu_print_kahi_kbn, Center_send_flg, toroku_ymd, koshin_ymd, koshin_login_group_id, koshin_login_user_id) VALUES
    ('M0001', 'P01', 'U002', 20000101, 99991231, '郵便 花子', 'F001', '0', '0', '0', now(), now(), ' ', ' ')
ON CONFLICT DO NOTHING;

-- 代引設定（一括送金を使う）
INSERT INTO T070PodStg (com_member_id, com_pc_id, login_user_id, matome_use, daibiki_sokin_kbn, sokin_kbn, del_kbn) VALUES
    ('M0001', 'P01', 'U001', '1', '2', '1', '0')
ON CONFLICT DO NOTHING;
