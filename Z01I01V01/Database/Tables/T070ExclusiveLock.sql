-- 排他制御 (ExclusiveControl): the kanri_no range a program (main/sub program id) of a machine holds.
CREATE TABLE IF NOT EXISTS T070ExclusiveLock (
    machine_id varchar NOT NULL,
    main_pg_id varchar NOT NULL,
    sub_pg_id varchar NOT NULL,
    syori_kbn varchar,
    com_member_id varchar NOT NULL,
    key_from varchar NOT NULL,
    key_to varchar NOT NULL,
    lock_ymd timestamp
);
