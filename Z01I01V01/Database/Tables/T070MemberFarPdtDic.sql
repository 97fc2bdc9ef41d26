-- 会員料金商品辞書（会員・PC・料金元・貨物商品コードごとのお客様コードと料金支払方法、適用期間は yyyymmdd の数値）
CREATE TABLE IF NOT EXISTS T070MemberFarPdtDic (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    far_mot_cd varchar NOT NULL,
    kamotsu_sho_cd varchar NOT NULL,
    apl_stt_ymd integer NOT NULL,
    apl_tmt_ymd integer,
    ent_cod varchar,
    bes_cod varchar,
    dep001_cod varchar,
    dep002_cod varchar,
    shinnsei098 varchar,
    LblPrtMemberPytMtdCod varchar,
    unchin_disp_kahi_flg varchar,
    lbl_prt_member_pay_cd varchar,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    koshin_login_group_id varchar,
    koshin_login_user_id varchar,
    PRIMARY KEY (com_member_id, com_pc_id, far_mot_cd, kamotsu_sho_cd, apl_stt_ymd)
);
