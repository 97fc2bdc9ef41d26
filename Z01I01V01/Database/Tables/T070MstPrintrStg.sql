-- プリンタ設定（会員・PC・グループ・ユーザーごとに帳票 comprint_no・枝番 comprint_eda_no のプリンタ、トレイ番号、余白 mm）
CREATE TABLE IF NOT EXISTS T070MstPrintrStg (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_group_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    comprint_no varchar NOT NULL,
    comprint_eda_no integer NOT NULL,
    machine_id varchar,
    printer_nm varchar,
    tray_cd varchar,
    tray_nm varchar,
    yohaku_top numeric,
    yohaku_left numeric,
    ins_ymd timestamp,
    upd_ymd timestamp,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no)
);
