-- Stand-in for the document system's SQL Server database, which can't be had here: its own
-- tables, as MariaDB DDL, with only the columns that parts 001 and 006 read or write. The
-- program's own IM_* tables are not here: the program creates them (part 001, frmDBTriggers).
-- Loaded by load.sh; the programs reach it through the ADODB stand-in (stubs/ADODB).

CREATE TABLE ae_cfg (cfgid int NOT NULL PRIMARY KEY, cfgvalue varchar(255) NULL);

CREATE TABLE ae_apps (
  appid int NOT NULL PRIMARY KEY, appname varchar(64) NOT NULL, appdesc varchar(255) NULL,
  dtname varchar(32) NULL, dlname varchar(32) NULL, flags int NOT NULL DEFAULT 0, tsstamp datetime NULL);

CREATE TABLE ae_adefs (
  appid int NOT NULL, colnum int NOT NULL, colname varchar(32) NOT NULL, coldesc varchar(64) NOT NULL,
  colwidth int NOT NULL DEFAULT 20, flags int NOT NULL DEFAULT 0, PRIMARY KEY (appid, colnum));

CREATE TABLE ae_audit (
  appid int NOT NULL, eventid int NOT NULL, usrid int NULL, wsname varchar(64) NULL,
  docid int NULL, atdesc varchar(255) NULL, tsstamp datetime NOT NULL, KEY (appid, eventid, tsstamp));

CREATE TABLE ae_login (usrid int NOT NULL PRIMARY KEY, usrnam varchar(64) NOT NULL, fullnam varchar(128) NULL, domnam varchar(64) NULL, licgroup int NOT NULL DEFAULT 0);
CREATE TABLE ae_ag (grpid int NOT NULL PRIMARY KEY, grpname varchar(64) NOT NULL);
CREATE TABLE ae_ags (grpid int NOT NULL, usrid int NOT NULL);
CREATE TABLE ae_als (aliasid int NOT NULL PRIMARY KEY, aliasname varchar(64) NOT NULL);
CREATE TABLE ae_amap (aliasid int NOT NULL, usrid int NOT NULL, membername varchar(128) NULL);
CREATE TABLE ae_perms (
  appid int NOT NULL, usrid int NOT NULL, access1 int NOT NULL DEFAULT 0, access2 int NOT NULL DEFAULT 0,
  mask1 int NOT NULL DEFAULT 0, mask2 int NOT NULL DEFAULT 0, licgroup int NOT NULL DEFAULT 0, permflags int NOT NULL DEFAULT 0);
CREATE TABLE ae_wsname (wsid int NOT NULL PRIMARY KEY, wsname varchar(64) NOT NULL);
CREATE TABLE ae_paths (pathid int NOT NULL PRIMARY KEY, path varchar(255) NOT NULL);

CREATE TABLE ae_lock (
  usrid int NOT NULL, sessionid int NOT NULL, keytype int NOT NULL, keyid1 int NOT NULL, keyid2 int NOT NULL,
  keyid3 int NOT NULL, keyid4 int NOT NULL, seqnum int NOT NULL, ts datetime NULL, locktype int NOT NULL, flags int NOT NULL);
CREATE TABLE ae_pid (usrid int NOT NULL, sessionid int NOT NULL);
CREATE TABLE ae_seq (appid int NOT NULL, seqval int NOT NULL DEFAULT 0);
CREATE TABLE ae_bs (batchid int NOT NULL PRIMARY KEY, appid int NOT NULL, numpages int NOT NULL DEFAULT 0);
CREATE TABLE cm_config (idname varchar(128) NOT NULL, seqnum int NOT NULL, datastream longtext NULL);

-- Application 1: CLAIMS (4 index fields), with a reference table ae_rf1.
CREATE TABLE ae_dt1 (
  docid int NOT NULL PRIMARY KEY, field1 varchar(40) NULL, field2 varchar(40) NULL, field3 varchar(40) NULL,
  field4 varchar(40) NULL, numobjects int NOT NULL DEFAULT 0, iscom int NOT NULL DEFAULT 0,
  idxid int NULL, modts datetime NULL, ftts datetime NULL);
CREATE TABLE ae_dl1 (
  docid int NOT NULL, pagenum int NOT NULL, subpagenum smallint NOT NULL DEFAULT 1, pagever tinyint NOT NULL DEFAULT 1,
  objectid int NOT NULL, pathid smallint NOT NULL, annote smallint NULL, formatid int NULL, annoteid int NULL,
  data1 int NULL, data2 int NULL, data3 int NULL, ftoffset int NULL, ftcount int NULL);
CREATE TABLE ae_rf1 (field1 varchar(40) NULL, field2 varchar(40) NULL, field3 varchar(40) NULL, field4 varchar(40) NULL);

-- Application 2: INVOICES (3 index fields).
CREATE TABLE ae_dt2 (
  docid int NOT NULL PRIMARY KEY, field1 varchar(40) NULL, field2 varchar(40) NULL, field3 varchar(40) NULL,
  numobjects int NOT NULL DEFAULT 0, iscom int NOT NULL DEFAULT 0, idxid int NULL, modts datetime NULL, ftts datetime NULL);
CREATE TABLE ae_dl2 LIKE ae_dl1;
