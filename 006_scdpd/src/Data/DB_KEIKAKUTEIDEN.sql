-- DB_KEIKAKUTEIDEN.sdf, the program's database: an SQLite file, opened through stubs/SqlServerCe.vb.
-- Remake it from this script:  rm -f DB_KEIKAKUTEIDEN.sdf && sqlite3 DB_KEIKAKUTEIDEN.sdf < DB_KEIKAKUTEIDEN.sql
-- Declared types give the .NET types the code reads (Mono.Data.Sqlite): int Int32, tinyint Byte, bit Boolean,
-- nvarchar/nchar String, datetime DateTime. Every table has a primary key for the command builder.

-- Prefectures. MK_CORP is one character and the company name as C_PowerInfo's NAMEONLY gives it (the list is
-- matched with LIKE '%<name>', GetKanku drops the first character); that character is the company's number
-- in My.Settings.でんき予報対象電力会社ID. MK_TAB is the M_ADDRESS.MA_NAME the prefecture's groups are stored
-- under, or 全体集約 for the one group file of the Kansai area (all-area, columns A-G); MK_CT:MK_CE is the
-- cell range and MK_FILENAME the file name of a group file (F_Address). The rows go in the order of the company
-- numbers: with no prefecture saved, GetKanku's LIKE '%%' finds the first row, in the area of the default company 0.
CREATE TABLE M_kentab (MK_ID int NOT NULL PRIMARY KEY, MK_KEN nvarchar(10), MK_TAB nvarchar(50), MK_CT nvarchar(10),
  MK_CE nvarchar(10), MK_FILENAME nvarchar(100), MK_CORP nvarchar(10));
-- Address to outage group; the columns in the order of F_AddressHandInput's INSERT ... VALUES.
CREATE TABLE M_ADDRESS (MA_ID int NOT NULL PRIMARY KEY, MA_NAME nvarchar(10), MA_CITY nvarchar(50), MA_COM nvarchar(100),
  MA_GRP nvarchar(10), MA_SUBG nvarchar(10), MA_STRT nvarchar(100));
-- Outages: day MMdd, start and end HHmm, group, sub-group, cancelled, company (NAMEONLY).
CREATE TABLE T_SCHEDULE (TS_ID int NOT NULL PRIMARY KEY, TS_SCDAY nchar(4), TS_START nchar(4), TS_END nchar(4),
  TS_GRP nvarchar(10), TS_SUBG nvarchar(10), TS_DISC bit, TS_KANKU nvarchar(10));
-- Time slots of each company: start and end HHmm, company (NAMEONLY).
CREATE TABLE M_SCMASTER (MS_ID int NOT NULL PRIMARY KEY, MS_START nchar(4), MS_END nchar(4), MS_KANKU nvarchar(10));
-- Group-file URLs: URL, date of the last file read, update flag. The key is MR_ID, as F_Address and DL_Location
-- read it.
CREATE TABLE M_LOCATION (MR_ID int NOT NULL PRIMARY KEY, MR_URL nvarchar(500), MR_DATE datetime, MR_UPDATE bit);
-- Shutdown mails received.
CREATE TABLE T_MAILLOG (TM_ID int NOT NULL PRIMARY KEY, TM_FROM nvarchar(500), TM_SUBJECT nvarchar(500),
  TM_HEADER nvarchar(1000), TM_RCV_DATETIME datetime);
-- Spam sending servers.
CREATE TABLE M_SERVERLIST (MS_ID tinyint NOT NULL PRIMARY KEY, MS_SERVER nvarchar(255));

INSERT INTO M_kentab VALUES
(1,'茨城県','茨城県',NULL,NULL,NULL,'0東京'),
(2,'栃木県','栃木県',NULL,NULL,NULL,'0東京'),
(3,'群馬県','群馬県',NULL,NULL,NULL,'0東京'),
(4,'埼玉県','埼玉県',NULL,NULL,NULL,'0東京'),
(5,'千葉県','千葉県',NULL,NULL,NULL,'0東京'),
(6,'東京都','東京都',NULL,NULL,NULL,'0東京'),
(7,'神奈川県','神奈川県',NULL,NULL,NULL,'0東京'),
(8,'山梨県','山梨県',NULL,NULL,NULL,'0東京'),
(9,'青森県','青森県',NULL,NULL,NULL,'1東北'),
(10,'岩手県','岩手県',NULL,NULL,NULL,'1東北'),
(11,'宮城県','宮城県',NULL,NULL,NULL,'1東北'),
(12,'秋田県','秋田県',NULL,NULL,NULL,'1東北'),
(13,'山形県','山形県',NULL,NULL,NULL,'1東北'),
(14,'福島県','福島県',NULL,NULL,NULL,'1東北'),
(15,'新潟県','新潟県',NULL,NULL,NULL,'1東北'),
(16,'滋賀県','全体集約','A1',NULL,'all-area','2関西'),
(17,'京都府','全体集約','A1',NULL,'all-area','2関西'),
(18,'大阪府','全体集約','A1',NULL,'all-area','2関西'),
(19,'兵庫県','全体集約','A1',NULL,'all-area','2関西'),
(20,'奈良県','全体集約','A1',NULL,'all-area','2関西'),
(21,'和歌山県','全体集約','A1',NULL,'all-area','2関西'),
(22,'福岡県','福岡県',NULL,NULL,NULL,'3九州'),
(23,'佐賀県','佐賀県',NULL,NULL,NULL,'3九州'),
(24,'長崎県','長崎県',NULL,NULL,NULL,'3九州'),
(25,'熊本県','熊本県',NULL,NULL,NULL,'3九州'),
(26,'大分県','大分県',NULL,NULL,NULL,'3九州'),
(27,'宮崎県','宮崎県',NULL,NULL,NULL,'3九州'),
(28,'鹿児島県','鹿児島県',NULL,NULL,NULL,'3九州'),
(29,'長野県','長野県',NULL,NULL,NULL,'4中部'),
(30,'岐阜県','岐阜県',NULL,NULL,NULL,'4中部'),
(31,'静岡県','静岡県',NULL,NULL,NULL,'4中部'),
(32,'愛知県','愛知県',NULL,NULL,NULL,'4中部'),
(33,'三重県','三重県',NULL,NULL,NULL,'4中部'),
(34,'北海道','北海道',NULL,NULL,NULL,'5北海道'),
(35,'徳島県','徳島県',NULL,NULL,NULL,'6四国'),
(36,'香川県','香川県',NULL,NULL,NULL,'6四国'),
(37,'愛媛県','愛媛県',NULL,NULL,NULL,'6四国'),
(38,'高知県','高知県',NULL,NULL,NULL,'6四国'),
(39,'富山県','富山県',NULL,NULL,NULL,'7北陸'),
(40,'石川県','石川県',NULL,NULL,NULL,'7北陸'),
(41,'福井県','福井県',NULL,NULL,NULL,'7北陸'),
(42,'鳥取県','鳥取県',NULL,NULL,NULL,'8中国'),
(43,'島根県','島根県',NULL,NULL,NULL,'8中国'),
(44,'岡山県','岡山県',NULL,NULL,NULL,'8中国'),
(45,'広島県','広島県',NULL,NULL,NULL,'8中国'),
(46,'山口県','山口県',NULL,NULL,NULL,'8中国');

-- The group files 全更新 downloads. URL管理 edits a row's URL, date and update flag but adds no rows, so the
-- file M_kentab names (the Kansai all-area list) has its row here: point its URL at the utility's file and tick it.
INSERT INTO M_LOCATION VALUES (1,'http://127.0.0.1/all-area.xls','2011-03-11 00:00:00',0);
