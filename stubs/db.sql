-- Stand-in database (PostgreSQL in place of the suite's Oracle server): the plainest schema
-- the stand-ins query, with sample data. Dates are yyyymmdd integers; the daily figures cover
-- every day of the current month and of the same month a year before, so the default range
-- always has data. Loading it again starts it anew.
SET client_min_messages = warning;
DROP TABLE IF EXISTS msg, systm, sname, tenpo, dbnri, bunri, bumon, tanri, nichiji;

CREATE TABLE msg (msgno integer PRIMARY KEY, msg text NOT NULL);
CREATE TABLE systm (kaisya integer PRIMARY KEY, hajime integer NOT NULL, sime integer NOT NULL);
CREATE TABLE sname (kaisya integer, main integer, sub integer, nm text, value1 numeric,
                    PRIMARY KEY (kaisya, main, sub));
CREATE TABLE tenpo (tenpo integer PRIMARY KEY, nm text NOT NULL);
CREATE TABLE dbnri (dbnri integer PRIMARY KEY, nm text NOT NULL);
CREATE TABLE bunri (bunri integer PRIMARY KEY, dbnri integer NOT NULL, nm text NOT NULL);
CREATE TABLE bumon (kaisya integer, bumon integer, bunri integer NOT NULL, dbnri integer NOT NULL,
                    nm text NOT NULL, bkubn2 integer NOT NULL DEFAULT 0, zkubn integer NOT NULL DEFAULT 0,
                    PRIMARY KEY (kaisya, bumon));
-- the stores that take stock on a date
CREATE TABLE tanri (kaisya integer, tenpo integer, tanadate integer, PRIMARY KEY (kaisya, tenpo, tanadate));
-- daily figures per store, department, date and transaction kind; discounts and markdowns are
-- negative; zai_* is the book stock at the end of the day, tana_* the stock counted that day
CREATE TABLE nichiji (
    tenpo integer, bumon integer, hiduke integer, torikubn integer,
    ur_urkei numeric NOT NULL DEFAULT 0, ur_kosu numeric NOT NULL DEFAULT 0, ur_unebik numeric NOT NULL DEFAULT 0,
    si_ukei numeric NOT NULL DEFAULT 0, si_dkei numeric NOT NULL DEFAULT 0, si_baihen numeric NOT NULL DEFAULT 0,
    ido_ukei numeric NOT NULL DEFAULT 0, ido_dkei numeric NOT NULL DEFAULT 0,
    fur_o_ukei numeric NOT NULL DEFAULT 0, fur_i_ukei numeric NOT NULL DEFAULT 0,
    yos_urkei numeric NOT NULL DEFAULT 0, yos_sori numeric NOT NULL DEFAULT 0, yos_dkei numeric NOT NULL DEFAULT 0,
    zai_ukei numeric NOT NULL DEFAULT 0, zai_dkei numeric NOT NULL DEFAULT 0,
    tana_ukei numeric NOT NULL DEFAULT 0, tana_dkei numeric NOT NULL DEFAULT 0,
    PRIMARY KEY (tenpo, bumon, hiduke, torikubn));

INSERT INTO msg VALUES
 (15, '該当するデータがありません。'),
 (17, '入力内容に誤りがあります。確認してください。'),
 (20, 'ファイルの書き出しに失敗しました。'),
 (21, 'ファイルの書き出しを中止しました。'),
 (22, 'ファイル名が正しくありません。'),
 (23, 'ファイル名の拡張子は .csv にしてください。'),
 (26, 'ＣＳＶファイルを書き出しています。'),
 (27, 'ＣＳＶファイルの書き出しが終了しました。'),
 (28, 'ＰＤＦファイルの書き出し先を選んでください。'),
 (29, 'ＰＤＦファイルを書き出しています。'),
 (37, '集計しています。しばらくお待ちください。'),
 (87, '＊＊名称なし＊＊'),
 (90, '画面定義ファイルが読めません。画面を閉じます。');

-- company 1: the year begins in March, months close at month end
INSERT INTO systm VALUES (1, 3, 31);
-- その他名 999/379: the transaction kind of transfer markdowns (売変)
INSERT INTO sname VALUES (1, 999, 379, '売変取引区分', 5);

INSERT INTO tenpo VALUES (1, '本店'), (2, '駅前店');
INSERT INTO dbnri VALUES (1, '食品'), (2, '衣料'), (3, '住居');
INSERT INTO bunri VALUES (11, 1, '生鮮'), (12, 1, '加工食品'), (21, 2, '婦人衣料'), (31, 3, '日用品');
-- 101 is counted by sales (zkubn 2); 399 is left out of the report (bkubn2 1)
INSERT INTO bumon VALUES
 (1, 101, 11, 1, '青果', 0, 2), (1, 102, 11, 1, '鮮魚', 0, 0), (1, 121, 12, 1, '菓子', 0, 0),
 (1, 122, 12, 1, '飲料', 0, 0), (1, 211, 21, 2, '婦人服', 0, 0), (1, 311, 31, 3, '洗剤', 0, 0),
 (1, 399, 31, 3, 'テナント', 1, 0);

-- every figure of a store and department is a fixed daily amount times k = store + last digit
-- of the department (store 1, department 102: k = 3); last year's sales are nine tenths
WITH days AS (
    SELECT d::date AS d, 1.0 AS rate FROM generate_series(date_trunc('month', current_date),
           date_trunc('month', current_date) + interval '1 month - 1 day', interval '1 day') d
    UNION ALL
    SELECT d::date, 0.9 FROM generate_series(date_trunc('month', current_date) - interval '1 year',
           date_trunc('month', current_date - interval '1 year') + interval '1 month - 1 day', interval '1 day') d),
     keys AS (SELECT t.tenpo, b.bumon, t.tenpo + b.bumon % 10 AS k FROM tenpo t CROSS JOIN bumon b)
INSERT INTO nichiji (tenpo, bumon, hiduke, torikubn, ur_urkei, ur_kosu, ur_unebik, si_ukei, si_dkei, si_baihen,
                     ido_ukei, ido_dkei, yos_urkei, yos_sori, yos_dkei, zai_ukei, zai_dkei)
SELECT tenpo, bumon, to_char(d, 'YYYYMMDD')::integer, 1,
       10000 * k * rate, 50 * k, -200 * k, 9000 * k, 6300 * k, -100 * k,
       500 * k, 350 * k, 9500 * k, 2800 * k, 6600 * k,
       (300000 + 1000 * extract(day FROM d)) * k, (210000 + 700 * extract(day FROM d)) * k
FROM days CROSS JOIN keys;

-- transfer markdowns on the 10th, booked as purchases of kind 5
WITH keys AS (SELECT t.tenpo, b.bumon, t.tenpo + b.bumon % 10 AS k FROM tenpo t CROSS JOIN bumon b)
INSERT INTO nichiji (tenpo, bumon, hiduke, torikubn, si_ukei, fur_o_ukei, fur_i_ukei)
SELECT tenpo, bumon, d, 5, -600 * k, -400 * k, -200 * k
FROM keys CROSS JOIN (VALUES (to_char(date_trunc('month', current_date) + interval '9 days', 'YYYYMMDD')::integer),
                             (to_char(date_trunc('month', current_date - interval '1 year') + interval '9 days', 'YYYYMMDD')::integer)) v(d);

-- store 1 takes stock on the last day of the current month
INSERT INTO tanri VALUES (1, 1, to_char(date_trunc('month', current_date) + interval '1 month - 1 day', 'YYYYMMDD')::integer);
UPDATE nichiji n SET tana_ukei = 320000 * (n.tenpo + n.bumon % 10), tana_dkei = 220000 * (n.tenpo + n.bumon % 10)
FROM tanri t WHERE n.tenpo = t.tenpo AND n.hiduke = t.tanadate AND n.torikubn = 1;
