-- Sample data to try SK5106 with: stores, items, makers, seasons, suppliers and a year of sales
-- up to today.
INSERT INTO tenpo VALUES (1,'本店'),(2,'渋谷店'),(3,'新宿店'),(4,'池袋店'),(5,'横浜店'),(6,'大宮店'),(7,'千葉店'),(8,'町田店');
INSERT INTO bumon VALUES (10,'ジャケット'),(20,'シャツ'),(30,'パンツ'),(40,'スカート'),(50,'ニット'),(60,'バッグ');
INSERT INTO siire VALUES (100,'東京繊維'),(200,'大阪商事'),(300,'名古屋衣料');
INSERT INTO maker VALUES (1001,'ブランドＡ'),(1002,'ブランドＢ'),(1003,'ブランドＣ');
INSERT INTO kisetu VALUES (1,'春'),(2,'夏'),(3,'秋'),(4,'冬');
INSERT INTO urtzm (uri_date, tenpo_cd, bumon_cd, siire_cd, maker_cd, kisetu_cd, hinban, urkei, kosu)
SELECT to_char(current_date - d, 'YYYYMMDD')::integer, t, b * 10,
       (b % 3 + 1) * 100, 1000 + (t % 3) + 1, (b % 4) + 1, 'H' || lpad((b * 100 + t)::text, 5, '0'),
       q * (1000 + b * 500 + t * 37), q
FROM generate_series(0, 365) AS d, generate_series(1, 8) AS t, generate_series(1, 6) AS b,
     LATERAL (SELECT (d * 7 + t * 13 + b * 5) % 6 AS q) AS x
WHERE q > 0;
