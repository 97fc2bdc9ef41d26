-- 共通 会社名称住所（企業コードごと、適用期間は yyyymmdd の文字列）
CREATE TABLE IF NOT EXISTS T030CmnCompNameAddrMst (
    EntCod varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    EntNme varchar,
    PRIMARY KEY (EntCod, RcdAplSttYmd)
);
