CREATE TABLE IF NOT EXISTS T070MstDefInpOupDbs (
    inp_oup_kbn varchar NOT NULL,
    field_nm varchar NOT NULL,
    field_janm varchar,
    sort_no integer,
    kani_use_kbn varchar DEFAULT '1',
    shosai_use_kbn varchar DEFAULT '1',
    PRIMARY KEY (inp_oup_kbn, field_nm)
);
