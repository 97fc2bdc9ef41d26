-- 共通 顧客名称住所（企業・部課別コードごと、適用期間は yyyymmdd の文字列）
CREATE TABLE IF NOT EXISTS T030CmnCstmNameAddrMst (
    EntCod varchar NOT NULL,
    BEsCod varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    DocSnTCliNme1 varchar,
    BEsPslNum varchar,
    BEsAdrString varchar,
    BEsAdrBanchiBldNme varchar,
    PRIMARY KEY (EntCod, BEsCod, RcdAplSttYmd)
);
