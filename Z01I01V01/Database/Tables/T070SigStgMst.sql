CREATE TABLE IF NOT EXISTS T070SigStgMst (
    SYS_CODE_ID varchar NOT NULL,
    CODE_NO varchar NOT NULL,
    CONSTANT01 varchar,
    CONSTANT02 varchar,
    CONSTANT03 varchar,
    CONSTANT04 varchar,
    CONSTANT05 varchar,
    CONSTANT06 varchar,
    CONSTANT07 varchar,
    CONSTANT08 varchar,
    CONSTANT09 varchar,
    CONSTANT10 varchar,
    PRIMARY KEY (SYS_CODE_ID, CODE_NO)
);
