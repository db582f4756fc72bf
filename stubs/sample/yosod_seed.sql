-- The 競馬予想Ｄ stand-in's own database: its tables with the columns that the viewer's SQL and
-- updateYosoForC.php use, one user and the sample race cards. Dates are yyyyMMdd text.
CREATE TABLE bm_yoso_user (login_id TEXT PRIMARY KEY, pass TEXT, open_id TEXT, name TEXT);
CREATE TABLE bm_den2 (date TEXT, place TEXT, race_no TEXT, waku_no TEXT, uma_no TEXT, uma_name TEXT, kisyu_name TEXT,
  PRIMARY KEY (date, place, race_no, uma_no));
CREATE TABLE bm_yoso1 (id TEXT, date TEXT, place TEXT, race_no TEXT, comment TEXT, jishindo TEXT, entry TEXT,
  PRIMARY KEY (id, date, place, race_no));
CREATE TABLE bm_yoso2 (id TEXT, date TEXT, place TEXT, race_no TEXT, uma_name TEXT, mark TEXT, comment TEXT,
  PRIMARY KEY (id, date, place, race_no, uma_name));

INSERT INTO bm_yoso_user VALUES ('sample', 'sample-pass', '1001', 'サンプル予想者');
INSERT INTO bm_yoso_user VALUES ('amp', 'a&b=c+d', '1002', '記号入りパスワードの予想者');

INSERT INTO bm_den2 VALUES
 ('20261227', '06', '11', '1', '01', 'サンプルキング', '横山武史'),
 ('20261227', '06', '11', '2', '02', 'テストブレイブ', '川田将雅'),
 ('20261227', '06', '11', '3', '03', 'ダミースター', '戸崎圭太'),
 ('20261227', '06', '11', '4', '04', 'モックレジェンド', 'ルメール'),
 ('20261227', '06', '11', '5', '05', 'スタブプリンセス', '武豊'),
 ('20261227', '06', '11', '6', '06', 'フィクスチャー', '松山弘平'),
 ('20261213', '06', '11', '1', '01', 'テストブレイブ', '川田将雅'),
 ('20261213', '06', '11', '2', '02', 'サンプルキング', '横山武史'),
 ('20261213', '06', '11', '3', '03', 'モックレジェンド', 'ルメール'),
 ('20261213', '06', '11', '4', '04', 'ダミースター', '戸崎圭太'),
 ('20261213', '06', '11', '5', '05', 'フィクスチャー', '松山弘平'),
 ('20261213', '06', '11', '6', '06', 'スタブプリンセス', '武豊');
