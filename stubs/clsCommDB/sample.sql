-- Stand-in sample masters (SQLite) for company 1
INSERT INTO SYSTM (KAISYA, NM, COLORNAMETYPE, SIZENAMETYPE, JANENABLE, SUURYOU_DEC, MAXGYO, HASU, SHOSU_HASU, CHECKSAGAKU,
  SYOHNTENPOLOCK, S_DATEMODE, UPDATEHEDDA, SYOHNFLAG, DIFFSIIRE, MULTISELECT, PASSWD)
  VALUES (1, 'サンプル商事', 0, 0, 1, 0, 20, 0, 1, 10, 0, 0, 1, 0, 1, 1, 1234);

INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '郊外店');

INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, LEVEL) VALUES
  (1, 1, '山田太郎', 0, 9), (1, 2, '佐藤花子', 5678, 5), (1, 3, '鈴木一郎', 0, 1);

INSERT INTO SIIRE (KAISYA, CD, NM, SOUGAKU, TAXKUBN, TAXCOMP, HAKUBN, HAHOU) VALUES
  (1, 100, '東京衣料', 0, 0, 0, 1, 1), (1, 200, '大阪繊維', 1, 0, 0, 2, 1), (1, 300, '委託商会', 0, 0, 0, 1, 1);

INSERT INTO BUMON (KAISYA, CD, NM, SIRTAX, IKUBN) VALUES
  (1, 10, '婦人服', 0, 0), (1, 20, '紳士服', 1, 0), (1, 30, '雑貨', 2, 0), (1, 40, '委託品', 0, 1), (1, 50, '不正税', 7, 0);

INSERT INTO MAKER (KAISYA, CD, NM) VALUES (1, 1, 'ブランドA'), (1, 2, 'ブランドB'), (1, 3, 'ブランドC');

-- 種別 3 季節, 6 サイズ, 8 カラー, 98 タグコメント
INSERT INTO SNAME (KAISYA, KIND, CD, NM) VALUES
  (1, 3, 1, '春夏'), (1, 3, 2, '秋冬'), (1, 3, 3, '通年'),
  (1, 6, 1, 'S'), (1, 6, 2, 'M'), (1, 6, 3, 'L'),
  (1, 8, 1, '白'), (1, 8, 2, '黒'), (1, 8, 3, '赤'),
  (1, 98, 1, '新作'), (1, 98, 2, 'セール品');

INSERT INTO TAXMF (KAISYA, BUMON, SDATE, RITU) VALUES
  (1, 0, 19890401, 3), (1, 0, 19970401, 5), (1, 0, 20140401, 8), (1, 0, 20191001, 10), (1, 30, 20191001, 8);

INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, BUMON, SIRTAX, DKIN, DKINS, UKIN, UKINS, TEIKA, COLOR, SSIZE, DELDATE,
  HINBAN, MAKER, SIIRE, ITAK, COLONO, SIZENO, KISETU) VALUES
  (1, 1, 4901234567894, 'ブラウス',     10, 0, 2000, 2200, 4000, 4400, 4400, '白', 'M', 0,        'BL-001', 1, 100, 0, 1, 2, 1),
  (1, 1, 4902345678905, 'シャツ',       20, 1, 3000, 3300, 6000, 6600, 6600, '黒', 'L', 0,        'SH-100', 2, 100, 0, 2, 3, 3),
  (1, 1, 4903456789016, 'ハンカチ',     30, 2,  300,  300,  600,  600,  600, '白', '',  0,        'HK-10',  3, 200, 0, 1, 0, 3),
  (1, 1, 4904567890110, '旧商品',       10, 0, 1000, 1100, 2000, 2200, 2200, '',   '',  20240101, 'OLD-1',  1, 100, 0, 0, 0, 0),
  (1, 1, 4905678901214, '委託スカーフ', 40, 0, 1500, 1650, 3000, 3300, 3300, '赤', '',  0,        'SC-1',   1, 300, 1, 3, 0, 2),
  (1, 1, 4906789012318, 'パンツ 黒',    10, 0, 2500, 2750, 5000, 5500, 5500, '黒', 'M', 0,        'PT-200', 1, 100, 0, 2, 2, 2),
  (1, 1, 4907890123412, 'パンツ 白',    10, 0, 2400, 2640, 4800, 5280, 5280, '白', 'S', 0,        'PT-200', 1, 100, 0, 1, 1, 2),
  (1, 2, 4901234567894, 'ブラウス',     10, 0, 2000, 2200, 4000, 4400, 4400, '白', 'M', 0,        'BL-001', 1, 100, 0, 1, 2, 1),
  (1, 2, 4902345678905, 'シャツ',       20, 1, 3000, 3300, 6000, 6600, 6600, '黒', 'L', 0,        'SH-100', 2, 100, 0, 2, 3, 3);

-- 採番 HACYU_999 伝票番号, HACYU_888 伝票移動用, JAN 商品コード自動採番
INSERT INTO SEQ (NAME, VAL) VALUES ('HACYU_999', 1000), ('HACYU_888', 1), ('JAN', 1);
