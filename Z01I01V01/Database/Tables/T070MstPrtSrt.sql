-- 帳票の並べ替え設定（会員・PC・ユーザー・帳票ごとに並べ替え順 sort_no の項目と昇順／降順）
CREATE TABLE IF NOT EXISTS T070MstPrtSrt (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    login_group_id varchar,
    login_user_id varchar NOT NULL,
    comprint_no varchar NOT NULL,
    print_name varchar,
    view_name varchar,
    col_name varchar,
    sort_no integer NOT NULL,
    order_type varchar,
    toroku_ymd timestamp,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, comprint_no, sort_no)
);
