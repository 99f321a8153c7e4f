-- Stand-in company database for the start command (stands in for the company's Oracle data):
-- one company, three stores, masters, seasons, the SYSTM row (closing at month end) and last
-- year's sales and purchase rows for the current month, season 1. Run after src/DB/schema.sql.
INSERT INTO SYSTM VALUES (1, 31, 4);
INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '郊外店');
INSERT INTO BUMON VALUES (1, 1, '食品'), (1, 2, '衣料'), (1, 3, '雑貨');
INSERT INTO SIIRE VALUES (1, 101, '東京商事'), (1, 102, '大阪物産'), (1, 103, '名古屋商会');
INSERT INTO TANTO VALUES (1, 1, '山田 太郎', 0, 9), (1, 2, '佐藤 花子', 1234, 5), (1, 3, '鈴木 一郎', 0, 1);
INSERT INTO SNAME VALUES (1, 3, 1, '春夏'), (1, 3, 2, '秋冬'), (1, 3, 3, '通年');
-- Last year's rows fall on the 15th of this month a year back.
CREATE TEMP TABLE D AS SELECT CAST(strftime('%Y%m15', 'now', 'localtime', '-1 year') AS INTEGER) AS YMD;
INSERT INTO URTZM SELECT 1, 1, 1, 101, 1, 1, YMD, 1, 0, 10, 500000, 380000 FROM D;
INSERT INTO URTZM SELECT 1, 1, 2, 102, 2, 1, YMD, 1, 0, 5, 300000, 210000 FROM D;
INSERT INTO URTZM SELECT 1, 1, 3, 103, 3, 1, YMD, 1, 0, 8, 120000, 90000 FROM D;
INSERT INTO SITZM SELECT 1, 1, 1, 101, 1, 1, YMD, 1, 0, 12, 400000 FROM D;
INSERT INTO SITZM SELECT 1, 1, 2, 102, 2, 1, YMD, 1, 0, 6, 220000 FROM D;
INSERT INTO SITZM SELECT 1, 1, 3, 103, 3, 1, YMD, 1, 0, 9, 95000 FROM D;
