-- Small sample for the stand-in database (schema.sql): two applications with documents, pages
-- and page files (pages/), users, groups, and audit events over the last few days plus a few
-- older ones, stamped in UTC as the document system stamps them.

INSERT INTO ae_cfg VALUES (1, '8.0.0'), (30, '1');

INSERT INTO ae_apps VALUES
  (1, 'CLAIMS', 'insurance claims', 'ae_dt1', 'ae_dl1', 0, UTC_TIMESTAMP() - INTERVAL 1000 DAY),
  (2, 'INVOICES', 'accounts payable', 'ae_dt2', 'ae_dl2', 0, UTC_TIMESTAMP() - INTERVAL 500 DAY);
INSERT INTO ae_adefs (appid, colnum, colname, coldesc, colwidth, flags) VALUES
  (1, 1, 'field1', 'CLAIM NUMBER', 12, 0), (1, 2, 'field2', 'CLAIMANT', 30, 0),
  (1, 3, 'field3', 'CLAIM DATE', 10, 0), (1, 4, 'field4', 'STATUS', 10, 0),
  (2, 1, 'field1', 'INVOICE NUMBER', 12, 0), (2, 2, 'field2', 'VENDOR', 30, 0), (2, 3, 'field3', 'INVOICE DATE', 10, 0);

INSERT INTO ae_login VALUES (1, 'ADMIN', 'Administrator', 'LOCAL', 1), (2, 'JSMITH', 'Jane Smith', 'LOCAL', 1), (3, 'BJONES', 'Bob Jones', 'LOCAL', 2);
INSERT INTO ae_ag VALUES (1, 'claims processors'), (2, 'accounting');
INSERT INTO ae_ags VALUES (1, 2), (2, 3);
INSERT INTO ae_als VALUES (1, 'Administrators'), (2, 'Clerks');
INSERT INTO ae_amap VALUES (1, 1, 'ADMIN'), (2, 2, 'JSMITH'), (2, 3, 'BJONES');
INSERT INTO ae_perms (appid, usrid, access1, access2, mask1, mask2, licgroup, permflags) VALUES
  (0, -1, -1, -1, 0, 0, 1, 0), (0, -2, 1, 0, 0, 0, 1, 0), (1, -2, 3, 0, 0, 0, 1, 0), (2, -2, 1, 0, 0, 0, 1, 0), (0, 1, -1, -1, 0, 0, 1, 0);
INSERT INTO ae_wsname VALUES (1, 'WS-FRONT'), (2, 'WS-BACK');
-- load.sh points pathid 1 at stubs/db/pages on this machine.
INSERT INTO ae_paths VALUES (1, 'pages');
INSERT INTO ae_bs VALUES (1, 1, 3);
INSERT INTO cm_config VALUES ('XSAdmin.Administration.Configuration', 1, '<configuration />');

INSERT INTO ae_dt1 (docid, field1, field2, field3, field4, numobjects, iscom, idxid, modts, ftts) VALUES
  (1, 'C-1001', 'ACME LTD', '2019-03-02', 'CLOSED', 1, 0, 1, UTC_TIMESTAMP() - INTERVAL 900 DAY, NULL),
  (2, 'C-1002', 'BLUE SKY INC', '2025-11-20', 'OPEN', 2, 0, 2, UTC_TIMESTAMP() - INTERVAL 20 DAY, NULL),
  (3, 'C-1003', 'ACME LTD', '2026-12-01', 'OPEN', 1, 0, 3, UTC_TIMESTAMP() - INTERVAL 2 DAY, NULL);
INSERT INTO ae_dl1 (docid, pagenum, subpagenum, pagever, objectid, pathid, annote, formatid, annoteid, data1, data2, data3, ftoffset, ftcount) VALUES
  (1, 1, 1, 1, 1001, 1, 0, 1, 0, 0, 0, 0, 0, 0),
  (2, 1, 1, 1, 1002, 1, 0, 1, 0, 0, 0, 0, 0, 0), (2, 2, 1, 1, 1003, 1, 0, 1, 0, 0, 0, 0, 0, 0),
  (3, 1, 1, 1, 1004, 1, 0, 1, 0, 0, 0, 0, 0, 0);
INSERT INTO ae_rf1 VALUES ('C-1001', 'ACME LTD', '2019-03-02', 'CLOSED');

INSERT INTO ae_dt2 (docid, field1, field2, field3, numobjects, iscom, idxid, modts, ftts) VALUES
  (1, 'INV-501', 'OFFICE SUPPLY CO', '2024-06-30', 1, 0, 1, UTC_TIMESTAMP() - INTERVAL 400 DAY, NULL),
  (2, 'INV-502', 'PAPER MILL', '2026-12-10', 1, 0, 2, UTC_TIMESTAMP() - INTERVAL 1 DAY, NULL);
INSERT INTO ae_dl2 (docid, pagenum, subpagenum, pagever, objectid, pathid, annote, formatid, annoteid, data1, data2, data3, ftoffset, ftcount) VALUES
  (1, 1, 1, 1, 2001, 1, 0, 1, 0, 0, 0, 0, 0, 0), (2, 1, 1, 1, 2002, 1, 0, 1, 0, 0, 0, 0, 0, 0);

-- Audit events: logins, opens, new documents and index changes over the last days, and a few
-- older ones (40 and 120 days) for the purge job to remove.
INSERT INTO ae_audit (appid, eventid, usrid, wsname, docid, atdesc, tsstamp) VALUES
  (0, 0, 2, 'WS-FRONT', 0, 'Login', UTC_TIMESTAMP() - INTERVAL 3 DAY),
  (1, 13, 2, 'WS-FRONT', 3, 'New Document', UTC_TIMESTAMP() - INTERVAL 2 DAY),
  (1, 18, 2, 'WS-FRONT', 3, 'Open Page', UTC_TIMESTAMP() - INTERVAL 2 DAY),
  (1, 15, 2, 'WS-FRONT', 2, 'Modify Index', UTC_TIMESTAMP() - INTERVAL 1 DAY),
  (2, 13, 3, 'WS-BACK', 2, 'New Document', UTC_TIMESTAMP() - INTERVAL 1 DAY),
  (2, 18, 3, 'WS-BACK', 2, 'Open Page', UTC_TIMESTAMP() - INTERVAL 5 HOUR),
  (0, 1, 2, 'WS-FRONT', 0, 'Logout', UTC_TIMESTAMP() - INTERVAL 2 HOUR),
  (1, 18, 2, 'WS-FRONT', 1, 'Open Page', UTC_TIMESTAMP() - INTERVAL 40 DAY),
  (1, 15, 2, 'WS-FRONT', 1, 'Modify Index', UTC_TIMESTAMP() - INTERVAL 40 DAY),
  (1, 13, 2, 'WS-FRONT', 1, 'New Document', UTC_TIMESTAMP() - INTERVAL 120 DAY),
  (2, 18, 3, 'WS-BACK', 1, 'Open Page', UTC_TIMESTAMP() - INTERVAL 120 DAY),
  (2, 14, 1, 'WS-BACK', 9, 'Delete Document', UTC_TIMESTAMP() - INTERVAL 120 DAY);
