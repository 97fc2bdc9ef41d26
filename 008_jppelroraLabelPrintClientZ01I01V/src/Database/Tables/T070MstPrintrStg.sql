CREATE TABLE IF NOT EXISTS T070MstPrintrStg (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_group_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    comprint_no varchar NOT NULL,
    comprint_eda_no integer NOT NULL DEFAULT 0,
    printer_nm varchar,
    tray_cd varchar,
    tray_nm varchar,
    yohaku_top numeric,
    yohaku_left numeric,
    machine_id varchar,
    ins_ymd timestamp,
    upd_ymd timestamp,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no)
);
