-- ラベル印字会員マスタ（センターのマスタ）: 会員の担当局（自営局コード）
CREATE TABLE IF NOT EXISTS T060LPMember (
    LblPrtMemberNum varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    MemberInChrgBchShpCod varchar,
    SysUdtTsp timestamp,
    SysDelFlg varchar DEFAULT '0',
    PRIMARY KEY (LblPrtMemberNum, RcdAplSttYmd)
);
