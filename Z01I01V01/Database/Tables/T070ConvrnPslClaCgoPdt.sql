-- 郵便種別・貨物商品変換: 種別の組み合わせ（郵便・保冷・元着・代引・書留…）とラベル印字商品ごとの追跡番号識別コード・郵便分類コード、送り状電文の貨物商品・注意・郵便種別・特殊取扱コード
CREATE TABLE IF NOT EXISTS T070ConvrnPslClaCgoPdt (
    yubin_sbt varchar NOT NULL,
    horei_sbt varchar NOT NULL,
    motochaku_sbt varchar NOT NULL,
    daibiki_sbt varchar NOT NULL,
    kakitome_security_sbt varchar NOT NULL,
    yupack_oufuk_kbn varchar NOT NULL DEFAULT '0',
    kukoriyo_kbn varchar NOT NULL DEFAULT '0',
    leisure_kbn varchar NOT NULL DEFAULT '0',
    over_25kg_kbn varchar NOT NULL DEFAULT '0',
    daibiki_matome_kbn varchar NOT NULL DEFAULT '0',
    label_print_shohin_cd varchar NOT NULL,
    tsuiseki_no_shikibetsu_cd varchar,
    yuubin_bunrui_cd varchar,
    kamotsu_shohin_cd varchar,
    tyui_cd varchar,
    yubin_sbt_cd varchar,
    tokusyu_tori_cd varchar,
    PRIMARY KEY (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, yupack_oufuk_kbn, kukoriyo_kbn,
                 leisure_kbn, over_25kg_kbn, daibiki_matome_kbn, label_print_shohin_cd)
);
