-- センター通信の設定: 接続先はこの機械のセンターの代わり（stubs/CenterServer、ポート 18731）、タイムアウトはミリ秒。
-- M0001 / P01 のバージョン情報（マスタは前日に確認済み、クライアント 1.0.0）

INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02, CONSTANT03, CONSTANT04) VALUES
    ('33', '0', '30', '30', '20000', NULL),  -- 通信フォルダ保持日数・差分取得期間日数・コミット件数
    ('31', '0', '1', NULL, NULL, NULL),      -- センター通信リトライ回数
    ('31', '1', '1', NULL, NULL, NULL),      -- 追跡照会リトライ回数
    ('49', '0', '0', NULL, NULL, NULL),      -- 証明書チェック（0:行う）
    ('49', '1', '0', NULL, NULL, NULL),      -- 応答ダンプ（0:出さない）
    ('49', '2', '0', NULL, NULL, NULL),      -- マスタ更新後のローカル辞書作成（0:行う）
    ('49', '3', '1', NULL, NULL, NULL)       -- マスタファイルの見出し行（0:なし）
ON CONFLICT DO NOTHING;

-- センター接続先（インターフェース 1～15）
INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT03, CONSTANT04)
SELECT '33', n::text, 'http://127.0.0.1:18731', '/center/' || n, '30000'
FROM generate_series(1, 15) AS n
ON CONFLICT DO NOTHING;

INSERT INTO T070CodMst (syscode1, code_no, syscode_nm) VALUES
    ('プラットフォームコード', '1', 'WIN'),
    ('追跡番号取得未使用率閾値', '1', '20')
ON CONFLICT DO NOTHING;

INSERT INTO T070VerInf (com_member_id, com_pc_id, ver_sbt, table_name, update_ver, download_ver, before_check_date) VALUES
    ('M0001', 'P01', '01', 'T021PostalCodeList', '20240101000000', '20240101000000', to_char(now() - interval '1 day', 'YYYYMMDDHH24MISS')),
    ('M0001', 'P01', '02', 'T021SortNo', '20240101000000', '20240101000000', to_char(now() - interval '1 day', 'YYYYMMDDHH24MISS')),
    ('M0001', 'P01', '04', ' ', '0', '0', '19700101090000'),
    ('M0001', 'P01', '05', ' ', '0', '0', '19700101090000'),
    ('M0001', 'P01', '06', ' ', '1.0.0', '1.0.0', '19700101090000'),
    ('M0001', 'P01', 'AA', ' ', '19700101090000', '19700101090000', '19700101090000'),
    ('M0001', 'P01', 'AB', ' ', '19700101090000', '19700101090000', '19700101090000')
ON CONFLICT DO NOTHING;
