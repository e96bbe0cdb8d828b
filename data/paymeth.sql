-- Payment codes (dictmain's DictItem 14, paymeth): the sale checks its codes against these
-- (F2 CASH, F3 EPS, F4 VISA, F5 MASTER, F6 AE). setup.sh and the tests load this file into the
-- database before the program's first start; the start then finds the table as dictmain makes it.
SET NAMES utf8mb4;
CREATE TABLE IF NOT EXISTS paymeth (paymeth_code varchar(10) NOT NULL, ludate datetime, status varchar(20),
    pay_desc varchar(20), foreign1 int(1), exchangerate double, UNIQUE KEY Primary_key (paymeth_code))
    CHARACTER SET UTF8 COLLATE UTF8_BIN;
INSERT IGNORE INTO paymeth VALUES ('CASH', '2026-12-15 00:00:00', 'setup', '現金', 0, 0);
INSERT IGNORE INTO paymeth VALUES ('EPS', '2026-12-15 00:00:00', 'setup', '易辦事', 0, 0);
INSERT IGNORE INTO paymeth VALUES ('VISA', '2026-12-15 00:00:00', 'setup', 'VISA 信用卡', 0, 0);
INSERT IGNORE INTO paymeth VALUES ('MASTER', '2026-12-15 00:00:00', 'setup', 'MasterCard 萬事達卡', 0, 0);
INSERT IGNORE INTO paymeth VALUES ('AE', '2026-12-15 00:00:00', 'setup', 'American Express', 0, 0);
