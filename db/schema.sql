-- MT0901's database (PostgreSQL, in place of the Oracle server): masters, slips and seed.
-- Slips: URTZT header, URTZM lines. KUBN 10 is a sale, 30 a payment; REGNO 999 is MT0901's.
CREATE TABLE TENPO (KAISYA int NOT NULL, CD int NOT NULL, NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, CD));
CREATE TABLE TANTO (KAISYA int NOT NULL, CD bigint NOT NULL, NM varchar(40) NOT NULL,
  PASSWORD int NOT NULL DEFAULT 0, LVL int NOT NULL DEFAULT 1, PRIMARY KEY (KAISYA, CD));
CREATE TABLE KAMOKU (KAISYA int NOT NULL, CD int NOT NULL, NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, CD));
CREATE TABLE KMF (KAISYA int NOT NULL, CD bigint NOT NULL, CCD bigint NOT NULL, NM varchar(60) NOT NULL,
  PRIMARY KEY (KAISYA, CD), UNIQUE (KAISYA, CCD));
CREATE TABLE URTZT (KAISYA int NOT NULL, S_DATE int NOT NULL, TENPO int NOT NULL, REGNO int NOT NULL,
  KUBN int NOT NULL, DENP int NOT NULL, DDATE int NOT NULL, KYAKU bigint NOT NULL, CCD bigint NOT NULL,
  TANTO bigint NOT NULL, TNMTNO int NOT NULL, PGMID varchar(10) NOT NULL,
  PRIMARY KEY (KAISYA, S_DATE, TENPO, REGNO, KUBN, DENP));
CREATE INDEX urtzt_idx_1 ON URTZT (KAISYA, TENPO, CCD, S_DATE);
CREATE TABLE URTZM (KAISYA int NOT NULL, S_DATE int NOT NULL, TENPO int NOT NULL, REGNO int NOT NULL,
  KUBN int NOT NULL, DENP int NOT NULL, GYO int NOT NULL, DKUBN int NOT NULL, DATA1 numeric(12) NOT NULL,
  DATA12 numeric(1) NOT NULL DEFAULT 0, MEMO1 varchar(60) NOT NULL DEFAULT '', MEMO2 varchar(60) NOT NULL DEFAULT '',
  TANTO bigint NOT NULL, KYKSO int NOT NULL DEFAULT 0, UTIME int NOT NULL DEFAULT 0);
CREATE UNIQUE INDEX urtzm_idx_1 ON URTZM (KAISYA, S_DATE, TENPO, REGNO, KUBN, DENP, GYO);
CREATE SEQUENCE urtz_seq_999 MINVALUE 1 MAXVALUE 99999999 CYCLE;

INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '北口店');
INSERT INTO TANTO VALUES (1, 1, '山田 太郎', 1111, 9), (1, 2, '佐藤 花子', 0, 5), (1, 3, '鈴木 一郎', 2345, 3);
INSERT INTO KAMOKU VALUES (1, 1, '現金'), (1, 2, '小切手'), (1, 3, '振込'), (1, 4, '手形'), (1, 5, '相殺'),
  (1, 6, '値引'), (1, 7, '手数料'), (1, 8, '前受金'), (1, 9, '調整'), (1, 10, 'カード'), (1, 11, 'その他');
INSERT INTO KMF VALUES (1, 5001, 1001, '東京商店'), (1, 5002, 1002, '大阪物産'), (1, 5003, 1234567890, '名古屋商会');
-- Earlier sales (kind 10) and a payment (kind 30): customer 1001 at store 1 carries 80,000 into 2026/12/01;
-- the ticked line (DATA12 = 1) does not count.
INSERT INTO URTZT VALUES (1, 20261101, 1, 1, 10, 1, 20261101, 5001, 1001, 1, 1, 'SEED'),
  (1, 20261110, 1, 999, 30, 1, 20261110, 5001, 1001, 1, 1, 'SEED'),
  (1, 20261105, 2, 1, 10, 2, 20261105, 5001, 1001, 1, 1, 'SEED');
INSERT INTO URTZM VALUES (1, 20261101, 1, 1, 10, 1, 1, 1, 100000, 0, '', '', 1, 0, 0),
  (1, 20261101, 1, 1, 10, 1, 2, 1, 5000, 1, '', '', 1, 0, 0),
  (1, 20261110, 1, 999, 30, 1, 1, 1, 20000, 0, '', '', 1, 0, 0),
  (1, 20261105, 2, 1, 10, 2, 1, 1, 70000, 0, '', '', 1, 0, 0);
