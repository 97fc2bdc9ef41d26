-- システム設定マスタ: 設定区分 sig_cd とコード code_no ごとの設定値（例 33/0 保持日数・差分期間・コミット件数、33/<IF> URL、31/0 リトライ回数）
CREATE TABLE IF NOT EXISTS T070SigStgMst (
    sig_cd varchar NOT NULL,
    code_no varchar NOT NULL,
    sig_nm varchar,
    CONSTANT01 varchar,
    CONSTANT02 varchar,
    CONSTANT03 varchar,
    CONSTANT04 varchar,
    PRIMARY KEY (sig_cd, code_no)
);
