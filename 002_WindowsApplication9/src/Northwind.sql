-- The program's database: the build turns it into the SQLite file Northwind.mdb beside the executable.
CREATE TABLE 得意先 (得意先コード INT PRIMARY KEY, 得意先名 TEXT, 都道府県 TEXT, 住所1 TEXT);
CREATE TABLE 受注 (受注コード INT PRIMARY KEY, 得意先コード INT, 受注日 DATETIME);
CREATE TABLE 商品 (商品コード INT PRIMARY KEY, 商品名 TEXT, 単価 MONEY);
CREATE TABLE 受注明細 (受注コード INT, 商品コード INT, 単価 MONEY, 数量 SMALLINT, 割引 REAL, PRIMARY KEY (受注コード, 商品コード));
INSERT INTO 得意先 VALUES (1, '青葉商店', '宮城県', '仙台市青葉区一番町1-2'), (2, '港屋', '兵庫県', '神戸市中央区海岸通3-4');
INSERT INTO 受注 VALUES (101, 1, '2026-04-01 00:00:00'), (102, 2, '2026-04-03 00:00:00'), (103, 1, '2026-04-07 00:00:00');
INSERT INTO 商品 VALUES (11, '緑茶', 800), (42, '味噌', 450), (72, '醤油', 600);
INSERT INTO 受注明細 VALUES (101, 11, 800, 10, 0), (101, 42, 450, 4, 0), (102, 72, 600, 6, 0.1), (103, 42, 450, 2, 0), (103, 72, 600, 3, 0);
