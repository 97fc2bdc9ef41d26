-- 共通ゆうパック料金計算マスタ（センターのマスタ）: 事業所コードの組から料金パターン番号
CREATE TABLE IF NOT EXISTS T030CmnYpkFareCalcMst (
    EntCod varchar NOT NULL,
    BEsCod varchar NOT NULL,
    Dep001Cod varchar NOT NULL,
    Dep002Cod varchar NOT NULL,
    RcdAplSttYmd varchar NOT NULL,
    RcdAplTmtYmd varchar,
    FarPtnNum varchar,
    SysDelFlg varchar DEFAULT '0',
    PRIMARY KEY (EntCod, BEsCod, Dep001Cod, Dep002Cod, RcdAplSttYmd)
);
