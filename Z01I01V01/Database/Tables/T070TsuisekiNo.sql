-- 追跡番号: 会員・PCが確保した追跡番号の範囲（番号・日付は文字列で比べる）
CREATE TABLE IF NOT EXISTS T070TsuisekiNo (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    TsuisekiNoShikibetsuCD varchar NOT NULL,
    KamotsuShohinCD varchar NOT NULL,
    TsuisekiNoFrom varchar NOT NULL,
    TsuisekiNoTo varchar NOT NULL,
    tsuiseki_no_now varchar,
    conp_ymd varchar,
    keikoku_ymd varchar,
    loop_kbn varchar,
    tsuisekino_sbt varchar,
    get_ymd varchar,
    canter_send_flg varchar DEFAULT '0',
    canter_delete_flg varchar DEFAULT '0',
    delete_ymd varchar,
    RcdAplSttYmd varchar,
    RcdAplTmtYmd varchar,
    koshin_login_group_id varchar,
    koshin_login_user_id varchar,
    PRIMARY KEY (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, TsuisekiNoFrom, TsuisekiNoTo)
);
