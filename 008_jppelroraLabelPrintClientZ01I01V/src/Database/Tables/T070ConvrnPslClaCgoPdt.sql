-- 変換後郵便種別貨物商品: 出荷の種別（郵便・保冷・元着・代引・書留セキュリティ…）から貨物商品・郵便種別コードを引く
CREATE TABLE IF NOT EXISTS T070ConvrnPslClaCgoPdt (
    yubin_sbt varchar NOT NULL,
    horei_sbt varchar NOT NULL,
    motochaku_sbt varchar NOT NULL,
    daibiki_sbt varchar NOT NULL,
    kakitome_security_sbt varchar NOT NULL,
    yupack_oufuk_kbn varchar NOT NULL,
    kukoriyo_kbn varchar NOT NULL,
    leisure_kbn varchar NOT NULL,
    over_25kg_kbn varchar NOT NULL,
    daibiki_matome_kbn varchar NOT NULL,
    label_print_shohin_cd varchar NOT NULL,
    kamotsu_shohin_cd varchar,
    tyui_cd varchar,
    yubin_sbt_cd varchar,
    tokusyu_tori_cd varchar,
    tsuiseki_no_shikibetsu_cd varchar,
    yuubin_bunrui_cd varchar,
    PRIMARY KEY (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, yupack_oufuk_kbn, kukoriyo_kbn,
                 leisure_kbn, over_25kg_kbn, daibiki_matome_kbn, label_print_shohin_cd)
);
