CREATE TABLE IF NOT EXISTS T070UsrLinMst (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    login_user_name varchar,
    login_group_id varchar,
    login_group_nm varchar,
    del_kbn varchar DEFAULT '0',
    betsunou_sashidashihyo_prt_kbn varchar,
    kounou_sashidashihyo_prt_kbn varchar,
    seikyu_tax_calc_kbn varchar,
    reduced_tax_calc_kbn varchar,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id)
);
