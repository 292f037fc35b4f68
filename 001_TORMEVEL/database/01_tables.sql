-- TORMEVEL schema (MariaDB dialect, sql_mode=MSSQL): the tables the data layer itself reads and
-- writes. Loaded in name order by stubs/sqlserver/start.sh --load.

-- The users who sign in (clsProfile; SPSys_Login_Get_Item, SPSys_Profile_Get_Default).
CREATE TABLE UserProfile (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  UserName NVARCHAR(50) NOT NULL UNIQUE,
  Password NVARCHAR(50) NULL,
  FirstName NVARCHAR(50) NULL,
  LastName NVARCHAR(50) NULL,
  Language INT NULL,
  EnableScan BIT NOT NULL DEFAULT 0,
  IsAdministrator BIT NOT NULL DEFAULT 0,
  DisplayTableList BIT NOT NULL DEFAULT 0,
  IsGEMAdmin BIT NOT NULL DEFAULT 0,
  IsCaptureAdmin BIT NOT NULL DEFAULT 0,
  IsDefault BIT NOT NULL DEFAULT 0,
  SecurityGroupID INT NULL,
  PersonID INT NULL,
  NominatedSecurityID INT NULL,
  TacitLastSignIn DATETIME NULL
);

-- Values the application shows or reads by ID (clsSystemVariables).
CREATE TABLE SystemVariable (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  Value NVARCHAR(4000) NULL
);

-- The schema version (clsDatabaseBase.GetDatabaseVersion).
CREATE TABLE DatabaseVersion (
  Version INT NOT NULL
);

-- The server and versions each audit record was written under (clsAuditTrail).
CREATE TABLE SystemInformation (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  DatabaseName NVARCHAR(255) NULL,
  ServerName NVARCHAR(255) NULL,
  DBName NVARCHAR(255) NULL,
  Template NVARCHAR(50) NULL,
  Version NVARCHAR(50) NULL,
  VersionType NVARCHAR(50) NULL
);

-- One record per log on, log off, failed log on or audited table method (clsAuditTrail).
CREATE TABLE AuditTrail (
  ID INT PRIMARY KEY,
  UserName NVARCHAR(50) NULL,
  Date DATE NULL,
  Time NVARCHAR(5) NULL,
  ExternalID NVARCHAR(50) NULL,
  DatabaseName NVARCHAR(255) NULL,
  ApplicationVersion NVARCHAR(50) NULL,
  CreatedByApplication NVARCHAR(100) NULL,
  UserFullName NVARCHAR(110) NULL,
  Operation NVARCHAR(20) NULL,
  MethodID INT NULL,
  TableID INT NULL
);

-- The tables and fields the application describes (clsTable, clsField; loaded at start into
-- clsTableInfo by frmLoadApplication.LoadTableInfo).
CREATE TABLE `Table` (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(128) NOT NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  CaptionID INT NULL,
  IconID INT NULL,
  Audit BIT NOT NULL DEFAULT 0,
  IsTypeDependent BIT NOT NULL DEFAULT 0
);

CREATE TABLE Field (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(128) NOT NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  TableID INT NOT NULL,
  DataType INT NOT NULL,
  Length INT NOT NULL DEFAULT 0,
  Scale INT NOT NULL DEFAULT 0,
  SortOrder INT NOT NULL DEFAULT 0,
  CaptionID INT NULL,
  IsMandatory BIT NOT NULL DEFAULT 0,
  IsEncrypted BIT NOT NULL DEFAULT 0,
  AutoFillID INT NULL,
  ForeignTableID INT NULL
);

-- The help file of each page, per language (clsHelpScreen; loaded at start).
CREATE TABLE HelpScreen (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(255) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  Language INT NULL,
  ProjectName NVARCHAR(100) NULL,
  ModuleName NVARCHAR(255) NULL
);

-- The counters of a multiple-sequence auto-number format (clsAutoNumberFormatMultipleSequence).
CREATE TABLE AutoNumberFormatMultipleSequence (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  AutoNumberFormatID INT NOT NULL,
  MultipleSequenceLastValue INT NOT NULL DEFAULT 0,
  AutoCreated BIT NOT NULL DEFAULT 0
);

-- The security groups profiles belong to, and the table methods each group may use
-- (clsProfile.HasMethodAccess): a method of a table (Method, TableMethod) and the link of a group to it.
CREATE TABLE SecurityGroup (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL
);

CREATE TABLE Method (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  ButtonID INT NULL,
  UIID INT NULL
);

CREATE TABLE TableMethod (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  TableID INT NOT NULL,
  MethodID INT NOT NULL
);

CREATE TABLE LinkSecurityGroupTableMethod (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  SecurityGroupID INT NOT NULL,
  TableMethodID INT NOT NULL
);

-- The buttons of the pages (clsButton, by clsDBConstants.Buttons) with their icons (clsIcon):
-- up, hover and down images kept as stored documents (clsEDOC), which
-- frmLoadApplication.CreateK1BaseImages writes to images/K1 for the pages.
CREATE TABLE Button (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  IconID INT NULL
);

CREATE TABLE Icon (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  UpEDOCID INT NULL,
  HoverEDOCID INT NULL,
  DownEDOCID INT NULL
);

CREATE TABLE tblEDOC (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(255) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  FileName NVARCHAR(255) NULL,
  ContentType NVARCHAR(100) NULL,
  Size INT NULL,
  FileExtension NVARCHAR(20) NULL,
  Width INT NULL,
  Height INT NULL,
  Image LONGBLOB NULL,
  MetadataProfileID INT NULL,
  CheckedOut BIT NOT NULL DEFAULT 0,
  LastCheckOutPersonID INT NULL,
  LastCheckOutTime DATETIME NULL,
  CheckedInPersonID INT NULL
);

-- The record types of a table (clsType): a typed table's Add asks for one first (ucTypeSelect).
CREATE TABLE `Type` (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  TableID INT NOT NULL
);

-- The values a field is given on Add (clsAutoFill, Field.AutoFillID), among them the auto-number
-- formats (clsAutoNumberFormat) that number a field.
CREATE TABLE AutoFill (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  FillType INT NOT NULL,
  AutoNumberFormatID INT NULL,
  AutoFillValue NVARCHAR(100) NULL
);

CREATE TABLE AutoNumberFormat (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  Format NVARCHAR(100) NOT NULL,
  SequentialNumberLength INT NOT NULL DEFAULT 0,
  SequentialNumberPad BIT NOT NULL DEFAULT 1,
  SequentialNumberLastValue INT NOT NULL DEFAULT 0,
  MultipleSequenceMask NVARCHAR(100) NULL
);

-- The program's own record tables, shown in the record mask (frmMask).
CREATE TABLE Person (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  EmployeeNumber NVARCHAR(20) NULL,
  BirthDate DATE NULL,
  Extension INT NULL,
  IsActive BIT NULL,
  TaxNumber NVARCHAR(200) NULL,
  LocationID INT NULL,
  Barcode NVARCHAR(50) NULL,
  WorkEmail NVARCHAR(255) NULL
);

CREATE TABLE Location (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  Code NVARCHAR(20) NULL,
  Capacity INT NULL,
  IsDefault BIT NULL,
  Barcode NVARCHAR(50) NULL
);

-- The file folders, documents and boxes (their type tells which).
CREATE TABLE MetadataProfile (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(200) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  OpenedDate DATE NULL,
  Pages INT NULL,
  IsVital BIT NULL,
  Notes NVARCHAR(1000) NULL,
  LocationID INT NULL,
  PersonID INT NULL,
  Barcode NVARCHAR(50) NULL,
  StatusID INT NULL,
  Status NVARCHAR(50) NULL,
  ParentMetadataProfileID INT NULL
);

-- Captions of tables, fields and links (clsCaption).
CREATE TABLE Caption (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(255) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL
);

-- Many-to-many: a person's file folders (a link table: its two fields refer to the linked tables).
CREATE TABLE LinkPersonMetadataProfile (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  PersonID INT NOT NULL,
  MetadataProfileID INT NOT NULL
);

-- The movements of records between locations, people and boxes, and the requests for them.
CREATE TABLE Movement (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  PhysicalID INT NULL,
  MovedDate DATE NULL,
  NewLocationID INT NULL,
  RecipientPersonID INT NULL,
  NewMetadataProfileID INT NULL,
  FromBarcodeReader BIT NULL
);

CREATE TABLE Request (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  PhysicalID INT NULL,
  RequestDate DATE NULL,
  RequiredDate DATE NULL,
  SatisfiedDate DATE NULL,
  RequestorPersonID INT NULL,
  RequestReason NVARCHAR(255) NULL
);

-- The searches a profile saved (frmMask SaveSearch): the search's filters as XML.
CREATE TABLE SavedSearch (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  TableID INT NOT NULL,
  ProfileID INT NOT NULL,
  SearchType INT NOT NULL,
  SearchXML NVARCHAR(8000) NULL
);

-- The link metadata as clsFieldLink and clsTableLink read it: a field that refers to another
-- table is a field link (flink_fields); two such fields of a link table are a table link, each
-- way (tsubTableLink, named by its link table in fmtableLinkExtID, captioned by the caption of the
-- link's field of the other table, else of the link table).
CREATE VIEW flink_fields AS
  SELECT f.ID flink_pkey, CONCAT('FL', f.ID) flink_unique, f.ForeignTableID flink_tblprime, f.TableID flink_tblforeign,
    f.ID flink_fldforeign_pkey, p.Name tbl_name, p.SecurityID tbl_security, t.Name table_name, 1 flink_visible,
    f.IsMandatory flink_mandatory, f.CaptionID flink_cptforeign, f.SortOrder flink_order
  FROM Field f JOIN `Table` p ON p.ID = f.ForeignTableID JOIN `Table` t ON t.ID = f.TableID
  WHERE t.Name NOT LIKE 'Link%';

CREATE VIEW tsubTable AS SELECT ID fiTableID, Name fmDBTable FROM `Table`;

CREATE VIEW tsubFieldCaption AS SELECT ID fiCaptionID, Name fmCaption FROM Caption;

CREATE VIEW tsubTableLink AS
  SELECT a.ID fitableLinkID, t.Name fmtableLinkExtID, a.ForeignTableID fiPrimeTableID, b.ForeignTableID fiForeignTableID,
    b.ID fitableLinkFieldID, 1 fiVisibleInd, b.SortOrder fiSortOrder, COALESCE(b.CaptionID, t.CaptionID) fiCaptionID
  FROM Field a JOIN Field b ON b.TableID = a.TableID AND b.ID <> a.ID JOIN `Table` t ON t.ID = a.TableID
  WHERE t.Name LIKE 'Link%' AND a.ForeignTableID IS NOT NULL AND b.ForeignTableID IS NOT NULL;

-- The installation's configuration (clsK1Configuration, SPSys_K1Config_Get_Default, the web
-- services' GET_K1_CONFIGURATION).
CREATE TABLE K1Configuration (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  SessionTimeout INT NULL,
  AuditLogins BIT NOT NULL DEFAULT 0,
  AuditLogoffs BIT NOT NULL DEFAULT 0,
  AuditUnsuccessfulLogins BIT NOT NULL DEFAULT 0,
  InstallDate DATE NULL,
  AdminEmail NVARCHAR(255) NULL,
  InstallDir NVARCHAR(255) NULL,
  ProductSerialNumber NVARCHAR(50) NULL,
  HelpFile NVARCHAR(255) NULL,
  TacitRefreshInterval INT NULL,
  SolicitCurrencyPeriodID INT NULL,
  SolicitCurrencyPeriodUnit INT NULL,
  TacitCurrencyPeriodID INT NULL,
  TacitCurrencyPeriodUnit INT NULL,
  TacitDefaultWeightingID INT NULL
);

-- The errors clients report (REPORT_ERROR of the web services).
CREATE TABLE Error (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ErrorDate DATETIME NULL,
  Error NVARCHAR(4000) NULL,
  OccurredIn NVARCHAR(255) NULL,
  StackTrace TEXT NULL,
  CreatedByApplication NVARCHAR(100) NULL
);

-- The securities records and profiles may be given (clsSecurity, GET_SECURITIES).
CREATE TABLE Security (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL
);

-- The languages of the user interface (clsLanguage: its short name is its help folder).
CREATE TABLE Language (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  ShortName NVARCHAR(10) NULL
);

-- The statuses of file folders, documents and boxes; Code is the clsSystemCode they count as
-- (Active or Inactive) for the barcode menu.
CREATE TABLE Status (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  Code NVARCHAR(20) NULL
);

-- The reports the S1 client saves (Report.asmx): the report's document is a tblEDOC row.
CREATE TABLE SavedReport (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(255) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  UniqueIdentifier NVARCHAR(50) NULL,
  EDOCID INT NULL,
  ProfileID INT NULL,
  TableID INT NULL
);

-- RecCapture (Capture.asmx): the agents that capture files, their filters (monitored folders) and the
-- rules the filters apply, the rules' parts, the global word lists, the tags (fields a rule fills),
-- the administrators' e-mails, the configuration and the queue of captured files.

-- An agent, by machine.
CREATE TABLE CaptureAgents (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  MachineName NVARCHAR(255) NULL,
  IP NVARCHAR(50) NULL,
  Port INT NULL,
  EAT INT NULL,
  Mode INT NULL,
  MaxConnections INT NULL,
  WorkingDirectory NVARCHAR(255) NULL,
  Status INT NULL
);

-- A folder an agent monitors.
CREATE TABLE CaptureFilters (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  AgentID INT NOT NULL,
  MonitoredDirectory NVARCHAR(255) NULL,
  ExtensionID INT NULL,
  InitialSweep BIT NULL,
  AlwaysSweep BIT NULL,
  IncludeSubDir BIT NULL,
  ExcludeString NVARCHAR(255) NULL,
  ExcludeAttributes INT NULL,
  Status INT NULL,
  PendingStatus INT NULL,
  LastUpdated DATETIME NULL
);

-- The rules of a filter, in rank order.
CREATE TABLE CaptureFilterRules (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  FilterID INT NOT NULL,
  RuleID INT NOT NULL,
  Rank INT NULL
);

-- A rule: how a captured file is matched and filed.
CREATE TABLE CaptureRules (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Name NVARCHAR(100) NULL,
  Description NVARCHAR(255) NULL,
  NoMatchType INT NULL,
  NoMatchSecurityID INT NULL,
  NoMatchMDPID INT NULL,
  NoMatchCloneExternalID NVARCHAR(50) NULL,
  MatchType INT NULL,
  MatchTagID INT NULL,
  MatchSecurityID INT NULL,
  EDOCDuplicate INT NULL,
  AbstractType INT NULL,
  AbstractLength INT NULL,
  AbstractText NVARCHAR(1000) NULL,
  AbstractRemoveStopWords BIT NULL,
  ExternalIDType INT NULL,
  CustomExternalID NVARCHAR(50) NULL,
  EDOCType INT NULL,
  DocumentTypeID INT NULL,
  CaptureAll BIT NULL
);

-- The document attributes a rule sets.
CREATE TABLE CaptureEDOCAttributes (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  RuleID INT NOT NULL,
  Attribute NVARCHAR(100) NULL,
  Value NVARCHAR(255) NULL
);

-- The keywords a rule looks for.
CREATE TABLE CaptureKeywords (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  RuleID INT NOT NULL,
  Keyword NVARCHAR(100) NULL,
  StartSearch INT NULL,
  EndSearch INT NULL,
  Rank INT NULL,
  ExpressionOperator INT NULL
);

-- The lines and paragraphs of a rule's abstract.
CREATE TABLE CaptureLineParagraph (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  RuleID INT NOT NULL,
  Line INT NULL,
  Paragraph INT NULL
);

-- The global seed list.
CREATE TABLE CaptureSeedList (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Word NVARCHAR(100) NULL,
  Value INT NULL
);

-- A rule's weights of seed list words.
CREATE TABLE CaptureRulesSeedList (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  RuleID INT NOT NULL,
  SeedListID INT NOT NULL,
  Value INT NULL
);

-- The words abstracts leave out.
CREATE TABLE CaptureStopWords (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Word NVARCHAR(100) NULL
);

-- The file extensions filters capture.
CREATE TABLE CaptureExtensions (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Extension NVARCHAR(20) NULL,
  ExcludeString NVARCHAR(255) NULL
);

-- The fields of a table a rule can fill, with their tags.
CREATE TABLE CaptureTags (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  TableName NVARCHAR(128) NULL,
  FieldName NVARCHAR(128) NULL,
  Tag NVARCHAR(100) NULL
);

-- The tags of a rule.
CREATE TABLE CaptureLinkRuleTags (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  RuleID INT NOT NULL,
  TagID INT NOT NULL
);

-- The people told of exceptions and errors.
CREATE TABLE CaptureAdminEmails (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  PersonID INT NOT NULL
);

-- How RecCapture reports.
CREATE TABLE CaptureConfiguration (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ReportExceptions BIT NULL,
  ReportErrors BIT NULL,
  ReportStatistics INT NULL,
  ReportStyle INT NULL,
  EmailServer NVARCHAR(255) NULL
);

-- The captured files waiting for the queue processor.
CREATE TABLE CaptureQueue (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  FilterID INT NULL,
  FilePath NVARCHAR(500) NULL,
  FileName NVARCHAR(255) NULL,
  OriginalPath NVARCHAR(500) NULL,
  CreatedDate DATETIME NULL,
  ModifiedDate DATETIME NULL,
  [Offset] DOUBLE NULL,
  ContentType NVARCHAR(100) NULL
);

-- TACIT (TACIT.asmx): solicitations (questions put to people), the tacit items that answer
-- them or stand alone, each person's queue of solicitations, the mail lists a solicitation goes
-- to, and the weightings and currency periods of items.
CREATE TABLE Period (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  Code NVARCHAR(10) NULL
);

CREATE TABLE Weighting (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL
);

CREATE TABLE Solicitation (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Subject NVARCHAR(255) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  Details TEXT NULL,
  People NVARCHAR(1000) NULL,
  Organizations NVARCHAR(1000) NULL,
  Products NVARCHAR(1000) NULL,
  Keywords NVARCHAR(1000) NULL,
  WeightingID INT NULL,
  CurrencyDate DATETIME NULL,
  CreatedDate DATETIME NULL,
  LastModifiedDate DATETIME NULL,
  CreatorPersonID INT NULL,
  IsDraft BIT NOT NULL DEFAULT 0
);

CREATE TABLE Tacit (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Subject NVARCHAR(255) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  Details TEXT NULL,
  People NVARCHAR(1000) NULL,
  Organizations NVARCHAR(1000) NULL,
  Products NVARCHAR(1000) NULL,
  Keywords NVARCHAR(1000) NULL,
  WeightingID INT NULL,
  CurrencyDate DATETIME NULL,
  CreatedDate DATETIME NULL,
  LastModifiedDate DATETIME NULL,
  CreatorPersonID INT NULL,
  SolicitationID INT NULL,
  IsVisible BIT NOT NULL DEFAULT 1,
  IsModified BIT NOT NULL DEFAULT 0
);

CREATE TABLE TkQueue (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Subject NVARCHAR(255) NULL,
  SecurityID INT NULL,
  TypeID INT NULL,
  PersonID INT NULL,
  SolicitationID INT NULL,
  IsRead BIT NOT NULL DEFAULT 0,
  IsVisible BIT NOT NULL DEFAULT 1,
  Replied BIT NOT NULL DEFAULT 0,
  LastModifiedDate DATETIME NULL
);

CREATE TABLE MailList (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ExternalID NVARCHAR(50) NULL,
  Name NVARCHAR(100) NULL,
  SecurityID INT NULL,
  TypeID INT NULL
);

CREATE TABLE LinkMailListPerson (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  MailListID INT NOT NULL,
  PersonID INT NOT NULL
);

CREATE TABLE LinkSolicitationMailList (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  SolicitationID INT NOT NULL,
  MailListID INT NOT NULL
);

-- The tacit items as the TACIT lists give them (TACIT.asmx's cCOL_TACIT_ column names).
CREATE VIEW TacitItem AS
  SELECT t.ID, t.Subject, t.Details, t.CreatorPersonID, p.Name AS Author, t.CreatedDate AS `Date`, t.ExternalID, t.Keywords,
    t.Organizations, t.People, t.Products, w.ExternalID AS WeightingExternalID, t.LastModifiedDate, t.CurrencyDate, t.CreatedDate,
    t.SecurityID, t.WeightingID, t.IsModified, t.SolicitationID, s.LastModifiedDate AS SolLastModified, t.IsVisible
  FROM Tacit t LEFT JOIN Person p ON p.ID = t.CreatorPersonID LEFT JOIN Weighting w ON w.ID = t.WeightingID
    LEFT JOIN Solicitation s ON s.ID = t.SolicitationID;

-- What the database updater reads of a TORMEVEL database: the GLOBAL version of its data
-- (version_value "V350" is 3.50) and the items view it probes a connection with.
CREATE TABLE data_version (
  version_name NVARCHAR(50) NOT NULL PRIMARY KEY,
  description NVARCHAR(255) NULL,
  version_value NVARCHAR(20) NULL
);

CREATE VIEW VW_ARITEMS AS SELECT ID AS TABLE_ID, CAST(ID AS CHAR) AS ITEM_ID FROM `Table`;
