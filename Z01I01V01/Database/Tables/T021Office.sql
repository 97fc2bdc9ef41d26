-- 事業所（センターのマスタ。会社コード・事業所コードごと、適用期間は yyyymmdd の数値）
CREATE TABLE IF NOT EXISTS T021Office (
    CorCod varchar NOT NULL,
    OBsCod varchar NOT NULL,
    RcdAplSttYmd integer NOT NULL,
    RcdAplTmtYmd integer,
    OBsNme varchar,
    PRIMARY KEY (CorCod, OBsCod, RcdAplSttYmd)
);
