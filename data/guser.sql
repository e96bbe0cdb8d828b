-- guser.dat: users, program rights and the menu's programs (dictmain's DictItem 48, 49, 50).
-- setup.sh makes guser.dat from this file when it is missing.
CREATE TABLE guser (user_code TEXT NOT NULL PRIMARY KEY, ludate DATETIME, status TEXT, user_name TEXT, user_passwd TEXT, grade TEXT);
-- Program ids compare without case, as text does in Jet: the rights screen writes them in upper case.
CREATE TABLE pgmaccess (user_code TEXT NOT NULL, ludate DATETIME, status TEXT, pgmid TEXT NOT NULL COLLATE NOCASE, remark TEXT, PRIMARY KEY (user_code, pgmid));
CREATE TABLE pgmid (pgmid TEXT NOT NULL PRIMARY KEY, ludate DATETIME, status TEXT, pgm_name TEXT, remark TEXT, grade TEXT, menuid TEXT NOT NULL, co_code TEXT NOT NULL);

INSERT INTO guser VALUES ('ADMIN', '2026-12-15 00:00:00', 'setup', '系統管理員', '1234', '9');

INSERT INTO pgmid VALUES ('ms001', '2026-12-15 00:00:00', 'setup', '品牌資料', '', '1', '50001', '001');
INSERT INTO pgmid VALUES ('ms002', '2026-12-15 00:00:00', 'setup', '類別資料', '', '1', '50001', '001');
INSERT INTO pgmid VALUES ('ms003', '2026-12-15 00:00:00', 'setup', '供應商資料', '', '1', '50001', '001');
INSERT INTO pgmid VALUES ('ms004', '2026-12-15 00:00:00', 'setup', '備註資料', '', '1', '50001', '001');
INSERT INTO pgmid VALUES ('ms005', '2026-12-15 00:00:00', 'setup', '產品資料', '', '1', '50001', '001');
INSERT INTO pgmid VALUES ('dp001', '2026-12-15 00:00:00', 'setup', '銷售發票', '', '1', '50002', '001');
INSERT INTO pgmid VALUES ('dp002', '2026-12-15 00:00:00', 'setup', '修改發票', '', '1', '50002', '001');
INSERT INTO pgmid VALUES ('dp003', '2026-12-15 00:00:00', 'setup', '舊發票', '', '0', '50002', '001');
INSERT INTO pgmid VALUES ('dp004', '2026-12-15 00:00:00', 'setup', '發票查詢', '', '0', '50002', '001');
INSERT INTO pgmid VALUES ('dp005', '2026-12-15 00:00:00', 'setup', '進貨', '', '1', '50002', '001');
INSERT INTO pgmid VALUES ('dp007', '2026-12-15 00:00:00', 'setup', '日結', '', '1', '50002', '001');
INSERT INTO pgmid VALUES ('dp008', '2026-12-15 00:00:00', 'setup', '重印日結報表', '', '0', '50002', '001');
INSERT INTO pgmid VALUES ('rp001', '2026-12-15 00:00:00', 'setup', '銷售明細 (成本, 毛利)', '', '0', '50003', '001');
INSERT INTO pgmid VALUES ('rp002', '2026-12-15 00:00:00', 'setup', '每日銷售總結', '', '0', '50003', '001');
INSERT INTO pgmid VALUES ('or501', '2026-12-15 00:00:00', 'setup', '銷售明細', '', '0', '50004', '001');
INSERT INTO pgmid VALUES ('or504', '2026-12-15 00:00:00', 'setup', '銷售排行', '', '0', '50004', '001');
INSERT INTO pgmid VALUES ('sm001', '2026-12-15 00:00:00', 'setup', '使用者資料', '', '1', '50005', '001');
INSERT INTO pgmid VALUES ('sm002', '2026-12-15 00:00:00', 'setup', '程式密碼設定', '', '1', '50005', '001');
INSERT INTO pgmid VALUES ('sm003', '2026-12-15 00:00:00', 'setup', '使用者程式設定', '', '1', '50005', '001');
INSERT INTO pgmid VALUES ('sm004', '2026-12-15 00:00:00', 'setup', '更改密碼', '', '1', '50005', '001');
INSERT INTO pgmid VALUES ('sm005', '2026-12-15 00:00:00', 'setup', '備份 / 還原', '', '1', '50005', '001');

INSERT INTO pgmaccess SELECT 'ADMIN', '2026-12-15 00:00:00', 'setup', pgmid, '' FROM pgmid WHERE grade = '1';
