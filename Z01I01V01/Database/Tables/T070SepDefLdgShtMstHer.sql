CREATE TABLE IF NOT EXISTS T070SepDefLdgShtMstHer (
    com_member_id varchar NOT NULL,
    comprint_no varchar NOT NULL,
    comprint_eda_no integer NOT NULL,
    copy_no integer NOT NULL DEFAULT 0,
    report_nm varchar,
    report_file_nm varchar,
    edit_kbn varchar,
    item_cnt integer,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    PRIMARY KEY (com_member_id, comprint_no, comprint_eda_no)
);
