-- 作業テーブル（画面から処理へ渡す管理番号など）: 端末 machine_id と処理 process_id ごと
CREATE TABLE IF NOT EXISTS T070WrkTblFwdDat (
    machine_id varchar NOT NULL,
    process_id varchar NOT NULL,
    value01 varchar NOT NULL
);
