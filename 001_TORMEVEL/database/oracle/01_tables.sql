-- TORMEVEL's database on Oracle, as far as the database updater reads it: the schema version, the
-- GLOBAL version of its data, the items view its connection is probed with and the record types
-- (version 8 gives the groups the box type) (loaded by
-- stubs/sqlserver/start.sh --load into the Oracle-mode database of the ODP.NET stand-in).
SET SESSION sql_mode = 'ORACLE';

CREATE TABLE DatabaseVersion (
  Version NUMBER(10) NOT NULL
);
INSERT INTO DatabaseVersion (Version) VALUES (1);

CREATE TABLE "Table" (
  ID NUMBER(10) PRIMARY KEY,
  Name VARCHAR2(128) NULL
);
INSERT INTO "Table" (ID, Name) VALUES (1, 'AuditTrail');
INSERT INTO "Table" (ID, Name) VALUES (2, 'SystemVariable');

CREATE TABLE data_version (
  version_name VARCHAR2(50) NOT NULL PRIMARY KEY,
  description VARCHAR2(255) NULL,
  version_value VARCHAR2(20) NULL
);
INSERT INTO data_version (version_name, description, version_value) VALUES ('GLOBAL', 'TORMEVEL', 'V350');

CREATE VIEW VW_ARITEMS AS SELECT ID AS TABLE_ID, CAST(ID AS VARCHAR2(10)) AS ITEM_ID FROM "Table";

CREATE TABLE Type (
  ID NUMBER(10) PRIMARY KEY,
  Name VARCHAR2(100) NULL
);
INSERT INTO Type (ID, Name) VALUES (1, 'File Folder');
INSERT INTO Type (ID, Name) VALUES (2, 'Document');
INSERT INTO Type (ID, Name) VALUES (3, 'Box');
