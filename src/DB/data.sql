-- SK5104 seed data: the message master and the masters the program needs to start.
-- Loaded by stubs/pgstart.sh after schema.sql; rows already there are kept.
INSERT INTO msgmf (msgno, msg) VALUES
 (15, '該当データがありません。'),
 (17, '入力エラーがあります。確認してください。'),
 (20, 'ファイルの書込みでエラーが発生しました。'),
 (21, 'ファイル名が指定されていません。'),
 (22, 'ＣＳＶ書出しを中止しました。'),
 (23, 'ＰＤＦ書出しを中止しました。'),
 (24, '印刷中です。しばらくお待ちください。'),
 (25, '印刷が終了しました。'),
 (26, 'ＣＳＶ書出し中です。しばらくお待ちください。'),
 (27, 'ＣＳＶ書出しが終了しました。'),
 (28, 'ＰＤＦ書出し中です。しばらくお待ちください。'),
 (29, 'ＰＤＦ書出しが終了しました。'),
 (90, 'XMLファイルが読み込めません。')
ON CONFLICT DO NOTHING;
-- company 1: business year from March (hajime 3), closing at month end (sime 0)
INSERT INTO systm (kaisya, hajime, sime) VALUES (1, 3, 0) ON CONFLICT DO NOTHING;
INSERT INTO tenpo (kaisya, tenpo, nm, bukacd, tgroup) VALUES (1, 1, '本店', '1', 0) ON CONFLICT DO NOTHING;
INSERT INTO tanto (kaisya, tanto, nm) VALUES (1, 1, '担当者１') ON CONFLICT DO NOTHING;
