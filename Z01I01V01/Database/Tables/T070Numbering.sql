-- 採番: the last number given out per member, PC and numbering kind (010: 集約管理番号).
CREATE TABLE IF NOT EXISTS T070Numbering (
    com_member_id varchar NOT NULL,
    com_pc_id varchar NOT NULL,
    numbering_kbn varchar NOT NULL,
    numbering_no integer NOT NULL,
    PRIMARY KEY (com_member_id, com_pc_id, numbering_kbn)
);
