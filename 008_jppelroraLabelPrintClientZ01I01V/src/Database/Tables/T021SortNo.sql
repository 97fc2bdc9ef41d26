-- 区分番号（センターのマスタ。郵便番号ごとの区分番号、列は TableMap の T021SortNo の配置と同じ）
CREATE TABLE IF NOT EXISTS T021SortNo (
    PslNum varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    SortNo varchar,
    SysUdtTsp timestamp,
    SysDelFlg varchar,
    PRIMARY KEY (PslNum, RcdAplSttYmd)
);
