-- センター通信ログ: id 0 が最新の応答、1 以降が当日の履歴
CREATE TABLE IF NOT EXISTS T070CenterLog (
    id integer NOT NULL PRIMARY KEY,
    InterfaceCategory varchar,
    CenterSysDate varchar,
    ReturnCD varchar,
    ErrorInfo varchar,
    toroku_ymd timestamp,
    koshin_ymd timestamp,
    koshin_login_group_id varchar,
    koshin_login_user_id varchar
);
