-- 会員追跡番号枠: 会員・PCが追跡番号識別コード・貨物商品コードごとに確保する番号の数（tsuiseki_no_kosu）、マスタ更新で T060 から作る
CREATE TABLE IF NOT EXISTS T070MemberTuisekiNoWaku (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    TsuisekiNoShikibetsuCD varchar NOT NULL,
    KamotsuShohinCD varchar NOT NULL,
    tsuiseki_no_kosu integer,
    apl_stt_ymd integer NOT NULL,
    apl_tmt_ymd integer,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    koshin_login_group_id varchar,
    koshin_login_user_id varchar,
    PRIMARY KEY (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, apl_stt_ymd)
);
