-- バージョン情報: 会員・PC、種別（01/02 マスタ、04 広告、05 掲示、06 クライアント、AA/AB 追跡・送金）とテーブルごとの版（yyyyMMddHHmmss、06 は版番号）
CREATE TABLE IF NOT EXISTS T070VerInf (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    ver_sbt varchar NOT NULL,
    table_name varchar NOT NULL,
    update_ver varchar,
    download_ver varchar,
    before_check_date varchar,
    PRIMARY KEY (com_member_id, com_pc_id, ver_sbt, table_name)
);
