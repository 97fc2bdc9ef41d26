-- 区分番号（センターのマスタ。郵便番号ごとの区分番号、TableMap の T021SortNo の配置の列と、帳票が読む配達事業所 DlvOBsCorCod・DlvOBsCod。適用期間は yyyymmdd の数値）
CREATE TABLE IF NOT EXISTS T021SortNo (
    PslNum varchar NOT NULL,
    RcdAplSttYmd integer NOT NULL,
    RcdAplTmtYmd integer,
    SortNo varchar,
    DlvOBsCorCod varchar,
    DlvOBsCod varchar,
    SysUdtTsp timestamp,
    SysDelFlg varchar,
    PRIMARY KEY (PslNum, RcdAplSttYmd)
);
