-- 処理番号管理: processing numbers (compared with T070DpcPlnTrxHer_1.syori_no as text) and when they ran.
CREATE TABLE IF NOT EXISTS T070AdmShoriNo (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    shori_kbn varchar NOT NULL,
    shori_no varchar NOT NULL,
    shori_ymd timestamp,
    PRIMARY KEY (com_member_id, com_pc_id, shori_kbn, shori_no)
);
