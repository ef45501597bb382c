-- サンプルデータ（会社 1）
-- サイズコードと名称（メイン 6）
INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, TNMTNO, PGMID) VALUES
 (1, 6, 1, 'SS', 1, 'SAMPLE'), (1, 6, 2, 'S', 1, 'SAMPLE'), (1, 6, 3, 'M', 1, 'SAMPLE'),
 (1, 6, 4, 'L', 1, 'SAMPLE'), (1, 6, 5, 'LL', 1, 'SAMPLE'), (1, 6, 12, 'フリー', 1, 'SAMPLE'),
-- サイズ区分 11 と 12 のサイズコード（区分 13 は未登録）
 (1, 11, 2, 'S', 1, 'SAMPLE'), (1, 11, 3, 'M', 1, 'SAMPLE'), (1, 11, 4, 'L', 1, 'SAMPLE'),
 (1, 12, 3, 'M', 1, 'SAMPLE'), (1, 12, 5, 'LL', 1, 'SAMPLE');
-- アイテム
INSERT INTO BUMON (KAISYA, CD, NM, SIZEKUBN) VALUES
 (1, 10, 'Tシャツ', 11), (1, 20, 'ポロシャツ', 11), (1, 30, 'パンツ', 12),
 (1, 40, '靴下', 13), (1, 50, 'バッグ', 0), (1, 60, 'サイズ名称', 6);
-- 担当者（8 はパスワード 1234）
INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, LVL) VALUES
 (1, 7, '山田　太郎', 0, 1), (1, 8, '佐藤　花子', 1234, 1);
