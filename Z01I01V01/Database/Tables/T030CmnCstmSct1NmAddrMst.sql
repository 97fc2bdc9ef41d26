-- 共通 顧客課名称住所（企業・部課別・課コードごと、適用期間は yyyymmdd の文字列）
CREATE TABLE IF NOT EXISTS T030CmnCstmSct1NmAddrMst (
    EntCod varchar NOT NULL,
    BEsCod varchar NOT NULL,
    Dep001Cod varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    Dep001Nme varchar,
    PRIMARY KEY (EntCod, BEsCod, Dep001Cod, RcdAplSttYmd)
);
