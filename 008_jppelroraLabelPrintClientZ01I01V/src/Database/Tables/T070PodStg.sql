-- 代引設定（会員・PC・ユーザーごと。一括送金 matome_use、差出票の別店名 another_shop_nm、後納の承認番号・名称）
CREATE TABLE IF NOT EXISTS T070PodStg (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_user_id varchar NOT NULL,
    matome_use varchar,
    another_shop_nm varchar,
    accept_no varchar,
    accept_name varchar,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id)
);
