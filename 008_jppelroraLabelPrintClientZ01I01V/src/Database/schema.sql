-- LabelPrintClient local database: the tables the program's jobs use.
-- Types follow how the code compares each column (text IDs and flags, numeric yyyymmdd periods).

CREATE TABLE IF NOT EXISTS T070UsrLinMst (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    login_user_name varchar,
    login_group_id varchar,
    login_group_nm varchar,
    del_kbn varchar DEFAULT '0',
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id)
);

CREATE TABLE IF NOT EXISTS T070MemberDic (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    apl_stt_ymd integer NOT NULL,
    apl_tmt_ymd integer,
    pc_discrm_cd varchar,
    com_member_nm varchar,
    com_pc_nm varchar,
    trd_stop_kbn varchar,
    platform_id varchar,
    db_sbt varchar,
    env_kbn varchar,
    acd_status_lbk_xst varchar,
    tel_dic_use_kbn varchar,
    mlt_add_mode_kbn varchar,
    cst_xst varchar,
    cst_biko varchar,
    FrzUtlPbyFlg varchar,
    ReservOptUtlPbyFlg varchar,
    QRCodePriChrUtlPbyFlg varchar,
    NumWthYuhMalUtlPbyFlg varchar,
    LblLyoutrFncUtlPbyFlg varchar,
    ReservLnkageUtlPbyFlg varchar,
    FixLnkageUtlPbyFlg varchar,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    koshin_login_group_id varchar,
    koshin_login_user_id varchar,
    PRIMARY KEY (com_member_id, com_pc_id, apl_stt_ymd)
);
