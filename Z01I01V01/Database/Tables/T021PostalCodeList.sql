-- 郵便番号一覧（センターのマスタ。列は TableMap の T021PostalCodeList の配置と同じ）
CREATE TABLE IF NOT EXISTS T021PostalCodeList (
    PslNum varchar NOT NULL,
    LclPbcBdyCod varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    PslNumCla varchar,
    AllPfcNme varchar,
    D20CtyDivWadTwnVlgNme varchar,
    AllPfcSglBytKanNme varchar,
    D40CtyDivWadTwnVlgSglBytKanNme varchar,
    LrgLotPslNumNotPbnFlg varchar,
    SysUdtTsp timestamp,
    SysDelFlg varchar,
    PRIMARY KEY (PslNum, LclPbcBdyCod, RcdAplSttYmd)
);
