-- 会員商品支店連携辞書: 連携先店舗・貨物商品ごとの事業所コード、マスタ更新で T060 から作る
CREATE TABLE IF NOT EXISTS T070MemberPdtBchShpLnkageDic (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    lin_shop_seq varchar NOT NULL,
    kamotsu_sho_cd varchar NOT NULL,
    apl_stt_ymd integer NOT NULL,
    apl_tmt_ymd integer,
    ent_cod varchar,
    bes_cod varchar,
    dep001_cod varchar,
    dep002_cod varchar,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    koshin_login_group_id varchar,
    koshin_login_user_id varchar,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, lin_shop_seq, kamotsu_sho_cd, apl_stt_ymd)
);
