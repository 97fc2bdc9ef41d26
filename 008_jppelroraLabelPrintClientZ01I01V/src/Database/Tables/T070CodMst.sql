-- コードマスタ: コード区分 syscode1 ごとのコードと名称
CREATE TABLE IF NOT EXISTS T070CodMst (
    syscode1 varchar NOT NULL,
    code_no varchar NOT NULL,
    syscode_nm varchar,
    PRIMARY KEY (syscode1, code_no)
);
