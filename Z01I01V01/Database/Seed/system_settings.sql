-- システム設定: グループ G01 は U001・U002（login.sql）、U003 は G02

INSERT INTO T070UsrLinMst (com_member_id, com_pc_id, login_user_id, login_user_name, login_group_id, login_group_nm, del_kbn, toroku_ymd, koshin_ymd) VALUES
    ('M0001', 'P01', 'U003', '郵便 次郎', 'G02', '事務グループ', '0', now(), now())
ON CONFLICT DO NOTHING;

-- 画面のドロップダウンのコード
INSERT INTO T070CodMst (syscode1, code_no, code_nm, code_ryaku_nm) VALUES
    ('料金計算区分', '0', '計算しない', 'しない'),
    ('料金計算区分', '1', '計算する', 'する'),
    ('敬称区分', '1', '様', '様'),
    ('敬称区分', '2', '殿', '殿'),
    ('敬称区分', '3', '御中', '御中'),
    ('敬称区分', '4', '（なし）', 'なし')
ON CONFLICT DO NOTHING;

INSERT INTO T070SysControl (com_member_id, com_pc_id, login_group_id, login_user_id,
    field1, field2, field3, field4, field5, field6, field7, field8, field9, field10, field11, field12, field13, field14, field15, field16,
    field17, field18) VALUES
    ('M0001', 'P01', 'G01', 'U001', '1', '1', '1', '0', '1', '1', '0', '1', '1', '0', '0', '1', '1', '1', '1', '1', 10, 90),
    ('M0001', 'P01', 'G01', 'U002', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', 20, 60),
    ('M0001', 'P01', 'G02', 'U003', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', 30, 30)
ON CONFLICT DO NOTHING;

-- 送り状種別（1100280・SHITENRENKEI は集約条件に出ない、1100310 は U001 のコンビニ受取フラグで出ない）
INSERT INTO T070DefLdgShtMst (comprint_no, report_type_nm) VALUES
    ('1100101', 'ゆうパック（元払）'),
    ('1100102', 'ゆうパック（着払）'),
    ('1100201', 'ゆうパケット'),
    ('1100280', 'ゆうパック（複写式）'),
    ('1100300', 'ゆうメール'),
    ('1100310', 'ゆうパック（コンビニ受取）'),
    ('SHITENRENKEI', '支店連携')
ON CONFLICT DO NOTHING;

INSERT INTO T070PrtLblCnfMst (com_member_id, com_pc_id, login_user_id, comprint_no, RcdAplSttYmd, RcdAplTmtYmd,
    convenience_uketori_kbn, ittai_picking_kbn, ittai_paid_kbn) VALUES
    ('M0001', 'P01', 'U001', '1100101', '20000101', '99991231', '0', '0', '0'),
    ('M0001', 'P01', 'U001', '1100310', '20000101', '99991231', '1', '0', '0')
ON CONFLICT DO NOTHING;
