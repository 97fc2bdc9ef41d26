-- 会員ユーザー辞書: 会員・PCのユーザーごとの連携可否とセンター送信状況、マスタ更新で T060 から作る
CREATE TABLE IF NOT EXISTS T070MemberLinDic (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    apl_stt_ymd integer NOT NULL,
    apl_tmt_ymd integer,
    login_user_nm varchar,
    far_mot_cd varchar,
    siten_ren_kahi_kbn varchar,
    syu_print_kahi_kbn varchar,
    Center_send_flg varchar,
    center_send_ymd timestamp,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    koshin_login_group_id varchar,
    koshin_login_user_id varchar,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, apl_stt_ymd)
);
