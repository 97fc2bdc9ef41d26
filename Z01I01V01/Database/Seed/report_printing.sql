-- 帳票印刷（M0001 / P01 / U001）: 出荷 RP0000000001（ゆうパック 2 品）と RP0000000002（配達時間帯指定郵便・書留 1 品）、
-- 帳票はどれもプリンタ PDF（CUPS）に出す

-- 42: 帳票一覧（CONSTANT01 名称、02/03 ゆうパック/郵便、09 支払方法、04 順、05/06 起動元、07/08 別納/後納差出票、10 ピッキング、'9' は全て）
INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02, CONSTANT03, CONSTANT04, CONSTANT05, CONSTANT06, CONSTANT07, CONSTANT08, CONSTANT09, CONSTANT10) VALUES
    ('42', '420107I01R01', '料金別納郵便物差出票', '0', '1', '01', '1', '1', '1', '9', '1', '0'),
    ('42', '420107I01R02', '料金後納郵便物差出票', '0', '1', '02', '1', '1', '9', '1', '2', '0'),
    ('42', '420107I01R03', '都道府県別 発送個数・料金集計表', '0', '0', '03', '1', '1', '9', '9', '9', '0'),
    ('42', '420107I01R04', '荷札ラベル（品名・摘要入り）', '0', '0', '04', '1', '1', '9', '9', '9', '0'),
    ('42', '420107I01R05', 'ゆうパック発送控（運賃明細）', '0', '0', '05', '1', '1', '9', '9', '9', '0'),
    ('42', '420107I01R06', '郵便物発送控（重量・厚さ）', '0', '0', '06', '1', '1', '9', '9', '9', '0'),
    ('42', '420107I01R07', '書留・特定記録郵便物等差出票／受領証', '0', '0', '07', '1', '1', '9', '9', '9', '0'),
    ('42', '420107I01R08', '納品書', '0', '0', '08', '1', '1', '9', '9', '9', '0'),
    ('42', '420107I01R11', 'ピッキングリスト', '0', '0', '11', '1', '1', '9', '9', '9', '1'),
    ('42', '420107I01R12_1', 'ピッキングリスト（お問い合わせ番号別）', '0', '0', '12', '1', '0', '9', '9', '9', '1'),
    ('42', '420107I01R12_2', 'ピッキングリスト（お届け先別）', '0', '0', '13', '1', '0', '9', '9', '9', '1'),
    ('42', '420107I01R14', '配達時間帯指定郵便物控', '0', '0', '14', '1', '1', '9', '9', '9', '0'),
    ('41', '1', '0', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL)
ON CONFLICT DO NOTHING;

-- 43: 帳票ごとの並び順の項目（CONSTANT01 帳票、02 帳票名、03 表示名、04 列、05 順）
INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02, CONSTANT03, CONSTANT04, CONSTANT05)
SELECT '43', r.CODE_NO || '_' || k.n, r.CODE_NO, r.CONSTANT01, k.nm, k.col, k.n
FROM T070SigStgMst r,
    (VALUES ('1', 'お問い合わせ番号', 'tsuiseki_no'), ('2', 'お客様側管理番号', 'okyakusama_kanri_no'), ('3', 'お届け先郵便番号', 'todoke_kokyaku_zip'),
            ('4', 'お届け先電話番号', 'todoke_kokyaku_tel'), ('5', '発送予定日', 'haisoyoteidd_ymd'), ('6', '登録日', 'toroku_ymd'),
            ('7', 'お届け先名', 'todoke_kokyaku1_nm')) AS k(n, nm, col)
WHERE r.SYS_CODE_ID = '42' AND NOT (r.CODE_NO = '420107I01R11' AND k.n IN ('1', '2'))
ON CONFLICT DO NOTHING;

-- 差出票・消費税端数・プリンタ（PDF、既定のトレイ）の設定
UPDATE T070UsrLinMst SET betsunou_sashidashihyo_prt_kbn = '1', kounou_sashidashihyo_prt_kbn = '1', seikyu_tax_calc_kbn = '0', reduced_tax_calc_kbn = '0'
WHERE com_member_id = 'M0001' AND com_pc_id = 'P01' AND betsunou_sashidashihyo_prt_kbn IS NULL;

INSERT INTO T070MstPrintrStg (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no, printer_nm, tray_cd, tray_nm, yohaku_top, yohaku_left, ins_ymd, upd_ymd)
SELECT 'M0001', 'P01', 'G01', 'U001', CODE_NO, 0, 'PDF', '', '', 0, 0, now(), now() FROM T070SigStgMst WHERE SYS_CODE_ID = '42'
ON CONFLICT DO NOTHING;

-- 帳票が名称を印字するコード
INSERT INTO T070CodMst (syscode1, code_no, code_nm, code_ryaku_nm) VALUES
    ('郵便種別', '0', 'ゆうパック', 'ゆうパック'),
    ('郵便種別', '1', '定形外郵便', '定形外'),
    ('郵便種別', '2', '定形郵便', '定形'),
    ('郵便種別', '3', 'ゆうメール', 'ゆうメール'),
    ('郵便種別', '7', '配達時間帯指定郵便（定形）', '時間帯定形'),
    ('郵便種別', '8', '配達時間帯指定郵便（定形外）', '時間帯定形外'),
    ('保冷種別', '0', 'なし', 'なし'),
    ('保冷種別', '1', 'チルド', 'チルド'),
    ('保冷種別', '2', '冷凍', '冷凍'),
    ('配達時間帯区分', '01', '午前中', '午前'),
    ('配達時間帯区分', '02', '14時～16時', '14-16'),
    ('配達時間帯区分', '03', '19時～21時', '19-21'),
    ('配達時間帯区分（郵便）', '51', '午前中（郵便）', '午前'),
    ('配達時間帯区分（郵便）', '52', '夜間（郵便）', '夜間'),
    ('書留／セキュリティ／特定記録種別', '0', 'なし', 'なし'),
    ('書留／セキュリティ／特定記録種別', '1', '簡易書留', '簡易書留'),
    ('書留／セキュリティ／特定記録種別', '2', '一般書留', '書留'),
    ('書留／セキュリティ／特定記録種別', '3', '特定記録', '特定記録'),
    ('都道府県区分', '13', '東京都', '東京'),
    ('都道府県区分', '27', '大阪府', '大阪'),
    ('商品厚さ区分', '1', '厚さ1cm以内', '1cm'),
    ('商品厚さ区分', '2', '厚さ2cm以内', '2cm'),
    ('商品厚さ区分', '3', '厚さ3cm以内', '3cm'),
    ('商品サイズ区分', '60', '60サイズ', '60'),
    ('商品サイズ区分', '80', '80サイズ', '80'),
    ('消費税率区分', '8', '軽減税率', '8'),
    ('消費税率区分', '10', '標準税率', '10')
ON CONFLICT DO NOTHING;

-- 料金辞書: U001 → 料金 F001（事業所 100/00101）、商品 601（ゆうパック）・801（配達時間帯指定郵便）は別納、お客様コード 10000001-…
INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, login_user_nm, far_mot_cd, siten_ren_kahi_kbn, syu_print_kahi_kbn, Center_send_flg) VALUES
    ('M0001', 'P01', 'U001', 20000101, 99991231, '郵便 太郎', 'F001', '1', '0', '0')
ON CONFLICT DO NOTHING;
INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, mot_far_nm, opt_fix_dat_kbn, shop_cop_cd, shop_cd, LbrCorCod, LbrOBsCod) VALUES
    ('M0001', 'P01', 'F001', 20000101, 99991231, '見本商事 料金', '0', '100', '00101', '100', '00101')
ON CONFLICT DO NOTHING;
INSERT INTO T070MemberFarPdtDic (com_member_id, com_pc_id, far_mot_cd, kamotsu_sho_cd, apl_stt_ymd, apl_tmt_ymd, ent_cod, bes_cod, dep001_cod, dep002_cod, LblPrtMemberPytMtdCod) VALUES
    ('M0001', 'P01', 'F001', '601', 20000101, 99991231, '10000001', '00000001', '00000001', '00000001', '1'),
    ('M0001', 'P01', 'F001', '801', 20000101, 99991231, '10000001', '00000001', '00000001', '00000001', '1')
ON CONFLICT DO NOTHING;
INSERT INTO T070ConvrnPslClaCgoPdt (label_print_shohin_cd, yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, kamotsu_shohin_cd, tyui_cd, yubin_sbt_cd) VALUES
    ('601', '0', '0', '0', '0', '0', '101', '00', ''), ('801', '8', '0', '0', '0', '0', '801', '00', '21010')
ON CONFLICT DO NOTHING;

INSERT INTO T070PodStg (com_member_id, com_pc_id, login_user_id, matome_use, another_shop_nm, accept_no, accept_name) VALUES
    ('M0001', 'P01', 'U001', '0', '見本商事 通販部', '第100号', '見本郵便局')
ON CONFLICT DO NOTHING;
INSERT INTO T070PrtLblCnfMst (com_member_id, com_pc_id, login_user_id, comprint_no, RcdAplSttYmd, RcdAplTmtYmd, yobi2_kbn) VALUES
    ('M0001', 'P01', 'U001', '1100800', '20000101', '99991231', '4-4-4')
ON CONFLICT DO NOTHING;

-- 事業所・区分番号・住所
INSERT INTO T021Office (CorCod, OBsCod, RcdAplSttYmd, RcdAplTmtYmd, OBsNme) VALUES
    ('100', '00101', 20000101, 99991231, '大阪中央郵便局'),
    ('100', '00201', 20000101, 99991231, '銀座郵便局'),
    ('100', '00301', 20000101, 99991231, '北郵便局')
ON CONFLICT DO NOTHING;
INSERT INTO T021SortNo (PslNum, RcdAplSttYmd, RcdAplTmtYmd, SortNo, DlvOBsCorCod, DlvOBsCod, SysDelFlg) VALUES
    ('1000001', 20000101, 99991231, '0101', '100', '00201', '0'),
    ('5300001', 20000101, 99991231, '0531', '100', '00301', '0')
ON CONFLICT DO NOTHING;
INSERT INTO T021AddressKajo (AdrCod, RcdAplSttYmd, RcdAplTmtYmd, PslNum, AllPfcCod, AllPfcNme, CtyDivWadTwnVlgNme, SysDelFlg)
SELECT v.* FROM (VALUES ('13101', '20000101', '99991231', '1000001', '13', '東京都', '千代田区', '0'),
                        ('27127', '20000101', '99991231', '5300001', '27', '大阪府', '大阪市北区', '0')) AS v
WHERE NOT EXISTS (SELECT 1 FROM T021AddressKajo a WHERE a.AdrCod = v.column1);

-- お客様（10000001-…）: 差出票に出す差出人の名称・住所
INSERT INTO T030CmnCompNameAddrMst (EntCod, RcdAplSttYmd, RcdAplTmtYmd, EntNme) VALUES ('10000001', '20000101', '99991231', '見本商事株式会社') ON CONFLICT DO NOTHING;
INSERT INTO T030CmnCstmNameAddrMst (EntCod, BEsCod, RcdAplSttYmd, RcdAplTmtYmd, DocSnTCliNme1, BEsPslNum, BEsAdrString, BEsAdrBanchiBldNme) VALUES
    ('10000001', '00000001', '20000101', '99991231', '見本商事株式会社', '5300001', '大阪府大阪市北区梅田', '2-2 見本ビル') ON CONFLICT DO NOTHING;
INSERT INTO T030CmnCstmSct1NmAddrMst (EntCod, BEsCod, Dep001Cod, RcdAplSttYmd, RcdAplTmtYmd, Dep001Nme) VALUES
    ('10000001', '00000001', '00000001', '20000101', '99991231', '通販部') ON CONFLICT DO NOTHING;
INSERT INTO T030CmnCstmSct2NmAddrMst (EntCod, BEsCod, Dep001Cod, Dep002Cod, RcdAplSttYmd, RcdAplTmtYmd, Dep002Nme) VALUES
    ('10000001', '00000001', '00000001', '00000001', '20000101', '99991231', '出荷課') ON CONFLICT DO NOTHING;
INSERT INTO T030CmnSpayCstmerMst (EntCod, BEsCod, RcdAplSttYmd, RcdAplTmtYmd, ApvCorCod, ApvOBsCod, DPyApvNum) VALUES
    ('10000001', '00000001', '20000101', '99991231', '100', '00101', '後納第1234号') ON CONFLICT DO NOTHING;

-- 出荷 2 件（_1/_2/_3 に 1 行ずつ）と品目
INSERT INTO T070DpcPlnTrxHer_1 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no,
    okyakusama_kanri_no, tsuiseki_no, haisoyoteidd_ymd, yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, print_no,
    todoke_kokyaku_key_cd, todoke_kokyaku_zip, todoke_kokyaku_adr1, todoke_kokyaku_adr2, todoke_kokyaku_adr3, todoke_kokyaku1_nm, todoke_kokyaku2_nm,
    todoke_keisho_kbn, todoke_kokyaku_tel, todoke_kokyaku_jis, goirai_kokyaku_key_cd, goirai_riyo_doitsu_kbn, goirai_syuka_doitsu_kbn,
    goirai_kokyaku_zip, goirai_kokyaku_adr1, goirai_kokyaku_adr2, goirai_kokyaku_adr3, goirai_kokyaku1_nm, goirai_kokyaku2_nm, goirai_keisho_kbn,
    goirai_kokyaku_tel, goirai_kokyaku_jis) VALUES
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000001', '1', '0', 'ORD-1001', '123456789012', '20250610', '0', '1', '0', '0', '0', '1100101',
     'C001', '1000001', '東京都千代田区千代田', '1-1', '', '日本 一郎', '', '1', '03-1111-2222', '13101', 'S001', '1', '1',
     '5300001', '大阪府大阪市北区梅田', '2-2', '見本ビル', '見本商事株式会社', '通販部', '3', '06-3333-4444', '27127'),
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000002', '1', '0', 'ORD-1002', '987654321098', '20250611', '8', '0', '0', '0', '2', '1100800',
     'C002', '5300001', '大阪府大阪市北区梅田', '3-3', '', '大阪 花子', '', '1', '06-5555-6666', '27127', 'S001', '1', '1',
     '5300001', '大阪府大阪市北区梅田', '2-2', '見本ビル', '見本商事株式会社', '通販部', '3', '06-3333-4444', '27127')
ON CONFLICT DO NOTHING;
INSERT INTO T070DpcPlnTrxHer_2 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no,
    jyuchu_no, waremono_kbn, namamono_kbn, binrui_kbn, sakasama_ng_kbn, shitadumi_ng_kbn, size_kbn, shohin_jyuryo_amn, shikii_jyuryo,
    songaiyosyo_amn, haitatsushitei_sbt, haitatsushitei_ymd, haitatsushitei_zon_kbn, sashidashi_kbn, sou_kosu, yuso_kosu, yuso_kosu_eda_no,
    kiji1_nm, kiji2_nm) VALUES
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000001', '1', '0', 'J-5001', '1', '0', '0', '0', '0', '60', 2000, 0, 0, '2', '20250612', '02', '1', 1, 1, 1, '贈答品', 'のし付き'),
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000002', '1', '0', 'J-5002', '0', '0', '0', '0', '0', '2', 1200, 1200, 50000, '0', '20250613', '52', '0', 1, 1, 1, '書類', NULL)
ON CONFLICT DO NOTHING;
INSERT INTO T070DpcPlnTrxHer_3 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no,
    daibiki_shinadai_kingaku, unchin_amn, fukurounchin_amn, warimashi_amn, waribiki_amn, kakitome_amn, shizai_amn, daibiki_hikikae_amn,
    unchinshohizei_amn, ryosyu_amn, shiwake_no, haiten_cd, input_kbn, del_kbn, okuriprint_ymd, sashidashiprint_ymd, toroku_ymd, koshin_ymd,
    field_yobi03, field_yobi07) VALUES
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000001', '1', '0', 0, 1200, 0, 100, 0, 0, 0, 0, 120, 1320, '01-234', '00201', '2', '0',
     '2025-06-10 09:00', '2025-06-10 09:00', '2025-06-09 10:00', '2025-06-10 09:00', '0', '20250610'),
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000002', '1', '0', 0, 600, 0, 0, 0, 450, 0, 0, 0, 1050, '05-310', '00301', '2', '0',
     '2025-06-11 09:30', '2025-06-11 09:30', '2025-06-10 11:00', '2025-06-11 09:30', '1', '20250611')
ON CONFLICT DO NOTHING;
INSERT INTO T070DpcPlnTrxBDw (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, shohin_cd, shohin_nm,
    shohin_suryo, shohin_tanka, shohin_kingaku, shohin_biko01, tax_rate_kbn, toroku_ymd, koshin_ymd) VALUES
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000001', '1', 'A-100', 'りんごジュース', 2, 540, 1080, '要冷蔵', '8', now(), now()),
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000001', '2', 'B-200', 'タオルセット', 1, 2200, 2200, NULL, '10', now(), now()),
    ('M0001', 'P01', 'G01', 'U001', 'RP0000000002', '1', 'C-300', 'カタログ', 3, 110, 330, NULL, '10', now(), now())
ON CONFLICT DO NOTHING;
