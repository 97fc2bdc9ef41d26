CREATE TABLE IF NOT EXISTS T070DefLdgShtMst (
    comprint_no varchar NOT NULL,
    report_type_nm varchar,
    PRIMARY KEY (comprint_no)
);
