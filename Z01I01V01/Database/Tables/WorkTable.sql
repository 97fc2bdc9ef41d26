-- 作業テーブル（帳票の抽出キー WK_KEY ごとの値。管理番号の一覧などを置く）
CREATE TABLE IF NOT EXISTS WorkTable (
    WK_KEY varchar NOT NULL,
    CONSTANT01 varchar
);
