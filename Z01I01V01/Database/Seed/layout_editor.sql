-- 送り状レイアウト変更: 送り状 1100101・1100102 の標準レイアウト（printform/org/）、印字できる項目、編集区分、U001 のプリンタ設定

INSERT INTO T070DefLdgShtMst (comprint_no, report_type_nm, report_file_nm, item_cnt) VALUES
    ('1100101', 'ゆうパック（元払）', '1100101.rpx', 3),
    ('1100102', 'ゆうパック（着払）', '1100102.rpx', 3)
ON CONFLICT (comprint_no) DO UPDATE SET report_file_nm = EXCLUDED.report_file_nm, item_cnt = EXCLUDED.item_cnt;

INSERT INTO T070CodMst (syscode1, code_no, code_nm, code_ryaku_nm) VALUES
    ('送り状編集区分', '0', '標準', '標準'),
    ('送り状編集区分', '1', '簡易編集', '簡易'),
    ('送り状編集区分', '2', '詳細編集', '詳細')
ON CONFLICT DO NOTHING;

-- 出力項目（'2'）: 簡易編集は kani_use_kbn '1'、詳細編集は shosai_use_kbn '1' のもの
INSERT INTO T070MstDefInpOupDbs (inp_oup_kbn, field_nm, field_janm, sort_no, kani_use_kbn, shosai_use_kbn) VALUES
    ('2', 'okyakusama_kanri_no', 'お客様管理番号', 1, '1', '1'),
    ('2', 'todoke_kokyaku1_nm', 'お届け先名', 2, '1', '1'),
    ('2', 'todoke_kokyaku_tel', 'お届け先電話番号', 3, '1', '1'),
    ('2', 'goirai_kokyaku1_nm', 'ご依頼主名', 4, '1', '1'),
    ('2', 'goirai_kokyaku_tel', 'ご依頼主電話番号', 5, '1', '1'),
    ('2', 'haitatsushitei_ymd', '配達指定日', 6, '1', '1'),
    ('2', 'kiji1_nm', '記事1', 7, '1', '1'),
    ('2', 'kiji2_nm', '記事2', 8, '1', '1'),
    ('2', 'shohin_cd', '商品コード', 9, '0', '1'),
    ('2', 'shohin_nm', '商品名', 10, '0', '1'),
    ('2', 'shohin_cnt', '商品数量', 11, '0', '1')
ON CONFLICT DO NOTHING;

-- 標準レイアウトのフリー欄: グループ①（3 行、①－２ は個別編集）とグループ②（2 行）
INSERT INTO T070SepDefLdgShtMstBDw (com_member_id, comreport_no, comprint_eda_no, group_no, group_eda_no, edit_kbn, datafield,
    item_map_nm01, item_leteral01, break_kbn01, item_map_nm02, item_leteral02, break_kbn02, item_map_nm03, item_leteral03, break_kbn03,
    item_map_nm04, item_leteral04, font_nm, font_size, bold_kbn, underline_kbn, italic_kbn, toroku_ymd, koshin_ymd)
SELECT 'M0001', p.no, 0, r.g, r.e, r.edit, r.df, r.m1, r.l1, r.b1, '', '', '0', '', '', '0', '', '', NULL, NULL, NULL, NULL, NULL, now(), now()
FROM (VALUES ('1100101'), ('1100102')) AS p(no),
     (VALUES ('0', '1', '1', 'free01', 'goirai_kokyaku1_nm', '', '1'),
             ('0', '2', '1', 'free02', '', '様', '0'),
             ('0', '3', '0', 'free03', 'goirai_kokyaku1_nm', '', '1'),
             ('1', '1', '1', 'free04', '', 'いつもありがとうございます', '0'),
             ('1', '2', '0', 'free05', '', 'いつもありがとうございます', '0')) AS r(g, e, edit, df, m1, l1, b1)
ON CONFLICT DO NOTHING;

INSERT INTO T070MstPrintrStg (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no, printer_nm,
    tray_cd, tray_nm, yohaku_top, yohaku_left, ins_ymd, upd_ymd) VALUES
    ('M0001', 'P01', 'G01', 'U001', '1100101', 0, 'PDF', '', '', 0, 0, now(), now()),
    ('M0001', 'P01', 'G01', 'U001', '1100102', 0, 'PDF', '', '', 0, 0, now(), now())
ON CONFLICT DO NOTHING;
