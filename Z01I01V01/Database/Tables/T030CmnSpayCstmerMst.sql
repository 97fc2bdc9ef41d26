-- 共通 後納顧客（企業・部課別コードごとの承認事業所と後納承認番号、適用期間は yyyymmdd の文字列）
CREATE TABLE IF NOT EXISTS T030CmnSpayCstmerMst (
    EntCod varchar NOT NULL,
    BEsCod varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    ApvCorCod varchar,
    ApvOBsCod varchar,
    DPyApvNum varchar,
    PRIMARY KEY (EntCod, BEsCod, RcdAplSttYmd)
);
