-- The plainest data a first log on needs: the schema version, the administrator, the default
-- profile and the landing page's message (system variable 1).
INSERT INTO DatabaseVersion (Version) VALUES (1);

INSERT INTO UserProfile (Name, UserName, Password, FirstName, LastName, Language, IsAdministrator, DisplayTableList)
VALUES ('Administrator', 'admin', 'tormevel', 'System', 'Administrator', 1, 1, 1);

-- The default profile stands for the user before a log on (failed log ons are recorded under
-- it); with no password it can never log on itself.
INSERT INTO UserProfile (Name, UserName, Password, FirstName, LastName, Language, IsDefault)
VALUES ('Default', 'default', NULL, '', 'Not logged on', 1, 1);

INSERT INTO SystemVariable (ID, Name, Value) VALUES (1, 'Default', 'Welcome to TORMEVEL. Please log in to continue.');

-- The tables the start page lists (their captions are their names until a caption is given).
INSERT INTO `Table` (Name) VALUES ('AuditTrail'), ('SystemVariable');

-- The fields of those tables, for their search page (DataType is a SqlDbType: 8 Int, 12 NVarChar,
-- 31 Date).
INSERT INTO Field (ID, Name, TableID, DataType, Length, SortOrder) VALUES
  (101, 'ID', 1, 8, 4, 1), (102, 'Date', 1, 31, 3, 2), (103, 'Time', 1, 12, 5, 3), (104, 'UserName', 1, 12, 50, 4),
  (105, 'UserFullName', 1, 12, 110, 5), (106, 'Operation', 1, 12, 20, 6), (107, 'TableID', 1, 8, 4, 7), (108, 'ExternalID', 1, 12, 50, 8),
  (111, 'ID', 2, 8, 4, 1), (112, 'Name', 2, 12, 100, 2), (113, 'Value', 2, 12, 4000, 3);

-- The buttons the pages load by index (clsDBConstants.Buttons), each with an image of its caption.
SET @svg1 = '<svg xmlns="http://www.w3.org/2000/svg" width="96" height="24"><rect width="96" height="24" rx="4" fill="#3a6ea5"/><text x="48" y="16" font-family="sans-serif" font-size="12" fill="#fff" text-anchor="middle">';
SET @svg2 = '</text></svg>';
INSERT INTO Button (ID, Name, IconID) VALUES
  (1, 'Search', 1), (2, 'Add', 2), (3, 'Modify', 3), (4, 'Delete', 4), (10, 'View', 10), (15, 'Export', 15),
  (22, 'Find', 22), (23, 'OK', 23), (24, 'Back', 24), (25, 'Cancel', 25), (35, 'Next page', 35), (36, 'Previous page', 36);
INSERT INTO Icon (ID, Name, UpEDOCID) SELECT ID, Name, ID FROM Button;
INSERT INTO tblEDOC (ID, Name, FileName, ContentType, FileExtension, Width, Height, Image)
  SELECT ID, Name, CONCAT('btn', ID), 'image/svg+xml', 'svg', 96, 24, CONCAT(@svg1, Name, @svg2) FROM Button;
UPDATE tblEDOC SET Size = LENGTH(Image);

-- The methods (IDs of clsDBConstants.Methods) with their buttons.
INSERT INTO Method (ID, Name, ButtonID) VALUES
  (2, 'Search', 1), (3, 'Add', 2), (4, 'Modify', 3), (5, 'Delete', 4), (12, 'View', 10), (25, 'Export', 15);

-- The administrator's rights: the Administrators group holds every method of every table.
INSERT INTO SecurityGroup (ID, Name) VALUES (1, 'Administrators');
UPDATE UserProfile SET SecurityGroupID = 1 WHERE UserName = 'admin';
INSERT INTO TableMethod (TableID, MethodID) VALUES (1, 12), (1, 25), (2, 3), (2, 4), (2, 5), (2, 12), (2, 25);
INSERT INTO LinkSecurityGroupTableMethod (SecurityGroupID, TableMethodID) SELECT 1, ID FROM TableMethod;

-- The record tables of the mask, their record types, fields (every kind of field control: text,
-- number, date, yes/no, encrypted text and auto-number) and the admin's rights on them.
INSERT INTO `Table` (ID, Name) VALUES (3, 'Person'), (4, 'Location'), (5, 'MetadataProfile');
UPDATE `Table` SET UniqueIdentifier = CONCAT('TBL', ID);
UPDATE Method SET UniqueIdentifier = CONCAT('MTH', ID);
INSERT INTO `Type` (ID, Name, TableID) VALUES (1, 'File Folder', 5), (2, 'Document', 5), (3, 'Box', 5);
INSERT INTO AutoNumberFormat (ID, Name, Format, SequentialNumberLength, SequentialNumberLastValue) VALUES
  (1, 'Employee number', 'P-[SEQUENCE]', 4, 2), (2, 'File number', 'F-[SEQUENCE]', 5, 0);
INSERT INTO AutoFill (ID, Name, FillType, AutoNumberFormatID, AutoFillValue) VALUES
  (1, 'Employee number', 10, 1, NULL), (2, 'File number', 10, 2, NULL), (3, 'Today', 1, NULL, NULL), (4, 'Active', 11, NULL, 'True');
INSERT INTO Field (ID, Name, TableID, DataType, Length, SortOrder, IsMandatory, IsEncrypted, AutoFillID) VALUES
  (121, 'ID', 3, 8, 4, 1, 0, 0, NULL), (122, 'Name', 3, 12, 100, 2, 1, 0, NULL), (123, 'EmployeeNumber', 3, 12, 20, 3, 0, 0, 1),
  (124, 'BirthDate', 3, 31, 3, 4, 0, 0, NULL), (125, 'Extension', 3, 8, 4, 5, 0, 0, NULL), (126, 'IsActive', 3, 2, 1, 6, 0, 0, 4),
  (127, 'TaxNumber', 3, 12, 200, 7, 0, 1, NULL),
  (131, 'ID', 4, 8, 4, 1, 0, 0, NULL), (132, 'Name', 4, 12, 100, 2, 1, 0, NULL), (133, 'Code', 4, 12, 20, 3, 0, 0, NULL),
  (134, 'Capacity', 4, 8, 4, 4, 0, 0, NULL), (135, 'IsDefault', 4, 2, 1, 5, 0, 0, NULL),
  (141, 'ID', 5, 8, 4, 1, 0, 0, NULL), (142, 'Name', 5, 12, 200, 2, 1, 0, NULL), (143, 'ExternalID', 5, 12, 50, 3, 0, 0, 2),
  (144, 'OpenedDate', 5, 31, 3, 4, 0, 0, 3), (145, 'Pages', 5, 8, 4, 5, 0, 0, NULL), (146, 'IsVital', 5, 2, 1, 6, 0, 0, NULL),
  (147, 'Notes', 5, 12, 1000, 7, 0, 0, NULL);
INSERT INTO TableMethod (TableID, MethodID) VALUES
  (3, 3), (3, 4), (3, 5), (3, 12), (3, 25), (4, 3), (4, 4), (4, 5), (4, 12), (4, 25), (5, 3), (5, 4), (5, 5), (5, 12), (5, 25);
INSERT INTO LinkSecurityGroupTableMethod (SecurityGroupID, TableMethodID)
  SELECT 1, m.ID FROM TableMethod m WHERE m.TableID IN (3, 4, 5);

-- The administrator is a person too (record locks name their holder by person).
INSERT INTO Person (ID, Name, EmployeeNumber, IsActive) VALUES (1, 'System Administrator', 'P-0000', 1);
UPDATE UserProfile SET PersonID = 1 WHERE UserName = 'admin';
INSERT INTO Location (ID, Name, Code, Capacity, IsDefault) VALUES (1, 'Records office', 'RO', 500, 1), (2, 'Archive', 'AR', 2000, 0);

-- Links: a person's and a file folder's location and a folder's action officer (fields that
-- refer to another table), the people's file folders (a link table) and the documents (tblEDOC
-- as a record table whose Image field holds the file).
INSERT INTO Caption (ID, Name) VALUES (1, 'File folders'), (2, 'People');
INSERT INTO `Table` (ID, Name, CaptionID, UniqueIdentifier) VALUES
  (6, 'tblEDOC', NULL, 'TBL6'), (7, 'LinkPersonMetadataProfile', 1, 'TBL7'), (8, 'Movement', NULL, 'TBL8'), (9, 'Request', NULL, 'TBL9');
INSERT INTO Field (ID, Name, TableID, DataType, Length, SortOrder, ForeignTableID) VALUES
  (128, 'LocationID', 3, 8, 4, 8, 4), (148, 'LocationID', 5, 8, 4, 8, 4), (149, 'PersonID', 5, 8, 4, 9, 3),
  (161, 'ID', 6, 8, 4, 1, NULL), (162, 'Name', 6, 12, 255, 2, NULL), (163, 'FileName', 6, 12, 255, 3, NULL),
  (164, 'ContentType', 6, 12, 100, 4, NULL), (165, 'Size', 6, 8, 4, 5, NULL), (166, 'FileExtension', 6, 12, 20, 6, NULL),
  (167, 'Image', 6, 7, 0, 7, NULL),
  (171, 'ID', 7, 8, 4, 1, NULL), (172, 'PersonID', 7, 8, 4, 2, 3), (173, 'MetadataProfileID', 7, 8, 4, 3, 5),
  (181, 'ID', 8, 8, 4, 1, NULL), (182, 'PhysicalID', 8, 8, 4, 2, 5), (183, 'MovedDate', 8, 31, 3, 3, NULL),
  (184, 'NewLocationID', 8, 8, 4, 4, 4), (185, 'RecipientPersonID', 8, 8, 4, 5, 3),
  (191, 'ID', 9, 8, 4, 1, NULL), (192, 'PhysicalID', 9, 8, 4, 2, 5), (193, 'RequestDate', 9, 31, 3, 3, NULL),
  (194, 'RequiredDate', 9, 31, 3, 4, NULL), (195, 'SatisfiedDate', 9, 31, 3, 5, NULL), (196, 'RequestorPersonID', 9, 8, 4, 6, 3),
  (197, 'RequestReason', 9, 12, 255, 7, NULL);
UPDATE Field SET AutoFillID = 3 WHERE ID IN (183, 193);
UPDATE Field SET IsMandatory = 1 WHERE ID IN (184, 196);
UPDATE Field SET CaptionID = 2 WHERE ID = 172;

-- The other methods of the mask (IDs of clsDBConstants.Methods): Clone, Move, Request, Metadata,
-- Range, Save search; the admin holds them on the file folders (Clone also on people and documents).
INSERT INTO Button (ID, Name, IconID) VALUES (6, 'Move', 6), (8, 'Request', 8), (11, 'Clone', 11), (18, 'Metadata', 18), (19, 'Range', 19), (13, 'Save search', 13);
INSERT INTO Icon (ID, Name, UpEDOCID) SELECT ID, Name, ID FROM Button WHERE ID IN (6, 8, 11, 18, 19, 13);
INSERT INTO tblEDOC (ID, Name, FileName, ContentType, FileExtension, Width, Height, Image)
  SELECT ID, Name, CONCAT('btn', ID), 'image/svg+xml', 'svg', 96, 24, CONCAT(@svg1, Name, @svg2) FROM Button WHERE ID IN (6, 8, 11, 18, 19, 13);
UPDATE tblEDOC SET Size = LENGTH(Image);
INSERT INTO Method (ID, Name, ButtonID, UniqueIdentifier) VALUES
  (8, 'Move', 6, 'MTH8'), (10, 'Request', 8, 'MTH10'), (13, 'Clone', 11, 'MTH13'), (21, 'Metadata', 18, 'MTH21'), (22, 'Range', 19, 'MTH22'), (23, 'Save search', 13, 'MTH23');
INSERT INTO TableMethod (TableID, MethodID) VALUES
  (5, 8), (5, 10), (5, 13), (5, 21), (5, 22), (5, 23), (3, 13), (3, 23), (6, 3), (6, 4), (6, 5), (6, 12), (6, 13), (8, 12), (9, 12), (9, 4);
INSERT INTO LinkSecurityGroupTableMethod (SecurityGroupID, TableMethodID)
  SELECT 1, m.ID FROM TableMethod m WHERE m.ID NOT IN (SELECT TableMethodID FROM LinkSecurityGroupTableMethod);

-- The installation: log ons and log offs audited; the types of the file folders; the security
-- the administrator is nominated for; the interface language.
INSERT INTO K1Configuration (Name, SessionTimeout, AuditLogins, AuditLogoffs, AuditUnsuccessfulLogins, InstallDate, AdminEmail)
VALUES ('TORMEVEL', 20, 1, 1, 1, '2026-01-01', 'admin@localhost');
UPDATE `Table` SET IsTypeDependent = 1 WHERE ID = 5;
INSERT INTO Security (ID, Name) VALUES (1, 'Public'), (2, 'Confidential');
UPDATE UserProfile SET NominatedSecurityID = 1 WHERE UserName = 'admin';
INSERT INTO Language (ID, Name, ShortName) VALUES (1, 'English', 'EN');

-- The barcode menu (MainMenu.aspx): barcodes of an action officer, the locations and some file
-- folders, a document and a box; which metadata profile types are file folders, documents and
-- boxes (the XML of MDPTypes.asmx); the statuses.
UPDATE Person SET Barcode = 'AO001' WHERE ID = 1;
UPDATE Location SET Barcode = 'LOC-RO' WHERE ID = 1;
UPDATE Location SET Barcode = 'LOC-AR' WHERE ID = 2;
INSERT INTO MetadataProfile (ID, Name, TypeID, Barcode, LocationID) VALUES
  (1, 'Staff records 2025', 1, 'F0001', 1), (2, 'Budget 2026', 1, 'F0002', 1), (3, 'Lease agreement', 2, 'D0001', 1),
  (4, 'Archive box 1', 3, 'B0001', 2);
INSERT INTO SystemVariable (Name, Value) VALUES ('MDPTypes',
  '<MDPTypes><FileTypes><Type ID="1">File Folder</Type></FileTypes><DocumentTypes><Type ID="2">Document</Type></DocumentTypes><BoxTypes><Type ID="3">Box</Type></BoxTypes></MDPTypes>');
INSERT INTO Status (ID, Name, Code) VALUES (1, 'Current', 'Active'), (2, 'Closed', 'Inactive'), (3, 'Archived', 'Inactive');


-- The documents the office add-in saves (Button.asmx): numbered by their own format, filed under a
-- metadata profile, checked out and in; their saves audited.
INSERT INTO AutoNumberFormat (ID, Name, Format, SequentialNumberLength) VALUES (3, 'Document number', 'DOC-[SEQUENCE]', 5);
INSERT INTO AutoFill (ID, Name, FillType, AutoNumberFormatID, AutoFillValue) VALUES (5, 'Document number', 10, 3, NULL);
INSERT INTO Field (ID, Name, TableID, DataType, Length, SortOrder, ForeignTableID, AutoFillID) VALUES
  (168, 'ExternalID', 6, 12, 50, 8, NULL, 5), (169, 'MetadataProfileID', 6, 8, 4, 9, 5, NULL), (170, 'CheckedOut', 6, 2, 1, 10, NULL, NULL);
UPDATE `Table` SET Audit = 1 WHERE ID = 6;

-- A format with several sequences (the record mask asks which one numbers the record): the
-- locations' codes, numbered in the head office's sequence or in the branch's.
INSERT INTO AutoNumberFormat (ID, Name, Format, SequentialNumberLength, MultipleSequenceMask) VALUES (4, 'Location code', 'LOC-[SEQUENCE]', 3, 'LOC-000');
INSERT INTO AutoNumberFormatMultipleSequence (ID, ExternalID, AutoNumberFormatID, MultipleSequenceLastValue) VALUES (1, 'Head office', 4, 0), (2, 'Branch', 4, 500);
INSERT INTO AutoFill (ID, Name, FillType, AutoNumberFormatID, AutoFillValue) VALUES (6, 'Location code', 10, 4, NULL);
UPDATE Field SET AutoFillID = 6 WHERE ID = 133;

-- TACIT: currency periods, weightings, its settings and a mail list of the people asked.
INSERT INTO Period (ID, Name, Code) VALUES (1, 'Days', 'd'), (2, 'Months', 'm');
INSERT INTO Weighting (ID, ExternalID, Name) VALUES (1, 'NORMAL', 'Normal'), (2, 'HIGH', 'High');
UPDATE K1Configuration SET TacitRefreshInterval = 5, SolicitCurrencyPeriodID = 1, SolicitCurrencyPeriodUnit = 14,
  TacitCurrencyPeriodID = 2, TacitCurrencyPeriodUnit = 6, TacitDefaultWeightingID = 1;
INSERT INTO Person (ID, Name, EmployeeNumber, IsActive) VALUES (2, 'Records Clerk', 'P-0002', 1);
INSERT INTO MailList (ID, Name) VALUES (1, 'Records office');
INSERT INTO LinkMailListPerson (MailListID, PersonID) VALUES (1, 1), (1, 2);

-- The GLOBAL version the database updater reads.
INSERT INTO data_version (version_name, description, version_value) VALUES ('GLOBAL', 'TORMEVEL', 'V350');
