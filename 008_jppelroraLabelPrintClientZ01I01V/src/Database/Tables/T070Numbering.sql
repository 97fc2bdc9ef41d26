-- 採番（会員・PCごと、採番区分の最後に払い出した番号）
CREATE TABLE IF NOT EXISTS T070Numbering (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    numbering_kbn varchar NOT NULL,
    numbering_no integer NOT NULL,
    PRIMARY KEY (com_member_id, com_pc_id, numbering_kbn)
);
