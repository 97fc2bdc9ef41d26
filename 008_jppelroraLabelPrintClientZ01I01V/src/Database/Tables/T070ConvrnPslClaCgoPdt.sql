-- 郵便種別と貨物商品の対応（ラベル印刷の商品コードごとの郵便種別）
CREATE TABLE IF NOT EXISTS T070ConvrnPslClaCgoPdt (
    label_print_shohin_cd varchar NOT NULL,
    yubin_sbt varchar,
    PRIMARY KEY (label_print_shohin_cd)
);
