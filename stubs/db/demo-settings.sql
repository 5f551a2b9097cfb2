-- Audit purge settings for trying the service (part 006) on the stand-in database: the tables
-- IM_AuditSettings and IM_AppFlags as the ADODB stand-in creates them from part 001's DDL
-- (frmDBTriggers), with what part 001's Options window saves for CLAIMS (app 1): auto purge on,
-- page views (key1 8) and index changes (7) purged after 30 days (19, 17), extended index auditing.
-- IM_Config (part 001's settings table) is created empty.
-- Load after load.sh:  mariadb axdocs < stubs/db/demo-settings.sql
CREATE TABLE IF NOT EXISTS IM_AuditSettings (ID bigint NOT NULL AUTO_INCREMENT UNIQUE, Key1 numeric(18,0) NOT NULL, Key2 numeric(18,0) NULL, Value varchar(1024) NULL);
CREATE TABLE IF NOT EXISTS IM_Config (ID bigint NOT NULL AUTO_INCREMENT UNIQUE, Key1 numeric(18,0) NOT NULL, Key2 numeric(18,0) NULL, Value varchar(1024) NULL);
CREATE TABLE IF NOT EXISTS IM_AppFlags (ID bigint NOT NULL AUTO_INCREMENT UNIQUE, AppID numeric(18,0) NOT NULL, DeleteExtended bit NOT NULL, IndexingExtended bit NOT NULL, RetentionEnabled bit NOT NULL, FileChecksumEnabled bit NOT NULL, WorkflowEnabled bit NOT NULL);
CREATE TABLE IF NOT EXISTS IM_IndexMod_1 (ID bigint NOT NULL AUTO_INCREMENT UNIQUE, DocID numeric(18,0) NOT NULL, Tsstamp datetime NOT NULL, PrevValue1 varchar(255) NULL, PrevValue2 varchar(255) NULL, PrevValue3 varchar(255) NULL, PrevValue4 varchar(255) NULL);
DELETE FROM IM_AuditSettings WHERE Key2 = 1;
INSERT INTO IM_AuditSettings (Key1, Key2, Value) VALUES (1, 1, 'yes'), (8, 1, 'yes'), (19, 1, '30'), (7, 1, 'yes'), (17, 1, '30');
DELETE FROM IM_AppFlags WHERE AppID = 1;
INSERT INTO IM_AppFlags (AppID, DeleteExtended, IndexingExtended, RetentionEnabled, FileChecksumEnabled, WorkflowEnabled) VALUES (1, 0, 1, 0, 1, 0);
INSERT INTO IM_IndexMod_1 (DocID, Tsstamp, PrevValue1) VALUES (1, UTC_TIMESTAMP() - INTERVAL 40 DAY, 'C-1000'), (2, UTC_TIMESTAMP() - INTERVAL 1 DAY, 'C-1002');
