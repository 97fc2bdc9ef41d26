CREATE TABLE IF NOT EXISTS T070CodMst (
    syscode1 varchar NOT NULL,
    code_no varchar NOT NULL,
    code_nm varchar,
    code_ryaku_nm varchar,
    syscode_nm varchar,
    PRIMARY KEY (syscode1, code_no)
);
