-- 代引設定: 会員・PC・ユーザーごとの一括送金の利用と送金先口座
CREATE TABLE IF NOT EXISTS T070PodStg (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    matome_use varchar DEFAULT '0',
    sokin_kbn varchar,
    daibiki_sokin_kbn varchar,
    furikae_account1 varchar,
    furikae_account2 varchar,
    furikae_account3 varchar,
    sogo_account1 varchar,
    sogo_account2 varchar,
    sogo_account3 varchar,
    kinyukikan_cd varchar,
    shiten_cd varchar,
    kinyukikan_sbt varchar,
    bank_account_sbt varchar,
    bank_account varchar,
    del_kbn varchar DEFAULT '0',
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id)
);
