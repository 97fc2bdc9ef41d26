-- 集約処理: U001 はゆうパック（元払） 1100101 をお届け先名で集約し、ゆうパック（着払） 1100102 は集約しない

INSERT INTO T070PrtLblCnfMst (com_member_id, com_pc_id, login_user_id, comprint_no, RcdAplSttYmd, RcdAplTmtYmd,
    convenience_uketori_kbn, ittai_picking_kbn, ittai_paid_kbn) VALUES
    ('M0001', 'P01', 'U001', '1100102', '20000101', '99991231', '0', '0', '0')
ON CONFLICT DO NOTHING;

INSERT INTO T070CndSummary VALUES
    ('M0001', 'P01', 'G01', 'U001', '1100101', '1', '0', '0', '0', '0', '0', '0', '0', '1', '0', '0', '0', '0', '0', now(), now(), 'G01', 'U001'),
    ('M0001', 'P01', 'G01', 'U001', '1100102', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', now(), now(), 'G01', 'U001')
ON CONFLICT DO NOTHING;
