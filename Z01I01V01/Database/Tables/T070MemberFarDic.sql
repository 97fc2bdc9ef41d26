-- 会員料金辞書: 会員・PCの料金元コードごとの料金（任意固定データ区分 opt_fix_dat_kbn ほか）、マスタ更新で T060 から作る
CREATE TABLE IF NOT EXISTS T070MemberFarDic (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    far_mot_cd varchar NOT NULL,
    apl_stt_ymd integer NOT NULL,
    apl_tmt_ymd integer,
    mot_far_nm varchar,
    opt_fix_dat_kbn varchar,
    far_clc_pby_flg varchar,
    shop_cop_cd varchar,
    shop_cd varchar,
    FarClcPbyFlg varchar,
    LbrCorCod varchar,
    LbrOBsCod varchar,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    koshin_login_group_id varchar,
    koshin_login_user_id varchar,
    PRIMARY KEY (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd)
);
