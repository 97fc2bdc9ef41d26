-- 共通 顧客組織名称住所（企業・部課別・課・組織コードごと、適用期間は yyyymmdd の文字列）
CREATE TABLE IF NOT EXISTS T030CmnCstmSct2NmAddrMst (
    EntCod varchar NOT NULL,
    BEsCod varchar NOT NULL,
    Dep001Cod varchar NOT NULL,
    Dep002Cod varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    Dep002Nme varchar,
    PRIMARY KEY (EntCod, BEsCod, Dep001Cod, Dep002Cod, RcdAplSttYmd)
);
