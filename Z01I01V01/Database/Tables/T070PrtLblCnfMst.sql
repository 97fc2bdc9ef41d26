CREATE TABLE IF NOT EXISTS T070PrtLblCnfMst (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    comprint_no varchar NOT NULL,
    RcdAplSttYmd varchar,
    RcdAplTmtYmd varchar,
    convenience_uketori_kbn varchar DEFAULT '0',
    ittai_picking_kbn varchar DEFAULT '0',
    ittai_paid_kbn varchar DEFAULT '0',
    yobi2_kbn varchar,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, comprint_no)
);
