CREATE TABLE IF NOT EXISTS T070DefLdgShtMst (
    comprint_no varchar NOT NULL,
    report_type_nm varchar,
    report_file_nm varchar,
    item_cnt integer,
    PRIMARY KEY (comprint_no)
);
