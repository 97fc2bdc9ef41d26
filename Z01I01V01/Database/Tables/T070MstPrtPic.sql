-- ピッキングリストの印刷項目（会員・PC・ユーザー・帳票ごと、各項目 "1" 印刷する／"0" しない）
CREATE TABLE IF NOT EXISTS T070MstPrtPic (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_group_id varchar,
    login_user_id varchar NOT NULL,
    comprint_no varchar NOT NULL,
    label_type_print_kbn varchar,
    horei_print_kbn varchar,
    syori_date_print_kbn varchar,
    toroku_ymd_print_kbn varchar,
    hassou_ymd_print_kbn varchar,
    goirai_nm_print_kbn varchar,
    tsuiseki_no_print_kbn varchar,
    okyakusama_kanri_no_print_kbn varchar,
    suwake_no_print_kbn varchar,
    haiten_print_kbn varchar,
    toroku_ymd timestamp,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, comprint_no)
);
