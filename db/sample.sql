-- MT2124 sample data for company kaisya = 1 (load after schema.sql).
-- Sales cover the 60 days up to and including current_date, generated with deterministic
-- formulas, so reloading on another day moves the window but keeps the shape of the data.

BEGIN;

INSERT INTO tenpo (kaisya, tenpo, tenpo_nm) VALUES
    (1, 1, '本店'),
    (1, 2, '駅前店'),
    (1, 3, '郊外店');

-- Staff 103 and 303 have no sales (they still print, with zeros).
INSERT INTO tanto (kaisya, tanto, tenpo, tanto_nm) VALUES
    (1, 101, 1, '山田 太郎'),
    (1, 102, 1, '佐藤 花子'),
    (1, 103, 1, '鈴木 一郎'),
    (1, 201, 2, '高橋 次郎'),
    (1, 202, 2, '田中 美咲'),
    (1, 203, 2, '伊藤 健一'),
    (1, 301, 3, '渡辺 直美'),
    (1, 302, 3, '中村 誠'),
    (1, 303, 3, '小林 由美');

INSERT INTO systm (kaisya, hajime, sime) VALUES (1, 4, 0);

-- Time bands: main 1, sub 1..16 = 07:00 .. 22:00
INSERT INTO sname (kaisya, main, sub, value1, name)
SELECT 1, 1, b, (b + 6) * 100, to_char(b + 6, 'FM00') || ':00'
FROM generate_series(1, 16) AS b;

-- Another main code: not time bands (shows the bands are picked by main)
INSERT INTO sname (kaisya, main, sub, value1, name) VALUES
    (1, 2, 1, 10, '区分Ａ'),
    (1, 2, 2, 20, '区分Ｂ');

INSERT INTO msg (msg_no, msg_text) VALUES
    (15, 'データがありません。'),
    (17, '入力エラーです。条件を設定してください。'),
    (20, 'ファイル書込みエラーです。'),
    (21, '処理を中止しました。'),
    (22, '前回指定のＣＳＶファイルがありません。'),
    (23, '前回指定のＰＤＦファイルがありません。'),
    (24, 'プリント処理中です・・・'),
    (25, 'プリント処理が終了しました。'),
    (26, 'ＣＳＶファイル書込み中・・・'),
    (27, 'ＣＳＶファイルを書込みました。'),
    (28, 'ＰＤＦファイル作成中・・・'),
    (29, 'ＰＤＦファイル書込み中・・・'),
    (37, '処理中です・・・'),
    (90, '画面定義ファイルが読めません。プログラムを終了します。');

-- Sales: day d = 0..59 (d = 0 is current_date), every staff member with sales,
-- bands 1..16 except where (d + tanto + tzone) % 4 = 0.
INSERT INTO urtzm (urdate, tenpo, tanto, tzone, dbnri, bunri, bumon, siire, maker, class,
                   syohn, tokui, report, itaku, regi, kosu, urkei)
SELECT to_char(current_date - d, 'YYYYMMDD')::integer,
       t.tenpo,
       t.tanto,
       z,
       1,                          -- dbnri
       1,                          -- bunri
       1 + z % 3,                  -- bumon
       1,                          -- siire
       1,                          -- maker
       1,                          -- class
       1,                          -- syohn
       1,                          -- tokui
       1,                          -- report
       1,                          -- itaku
       1 + t.tanto % 2,            -- regi
       k.kosu,
       k.kosu * (100 + ((d * 13 + t.tanto * 17 + z * 11) % 50) * 10)
FROM generate_series(0, 59) AS d
CROSS JOIN tanto AS t
CROSS JOIN generate_series(1, 16) AS z
CROSS JOIN LATERAL (SELECT 1 + (d * 7 + t.tanto * 3 + z) % 5 AS kosu) AS k
WHERE t.kaisya = 1
  AND t.tanto NOT IN (103, 303)
  AND (d + t.tanto + z) % 4 <> 0;

COMMIT;

ANALYZE;
