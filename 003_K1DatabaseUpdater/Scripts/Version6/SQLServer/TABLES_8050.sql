/* Version 6: the documents table the archived files move into, the archive's link to it, and the
   archive described to TORMEVEL (as the version-6 migration reads it) where it is not yet. */
CREATE TABLE IF NOT EXISTS KARCHIVE (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  NAME NVARCHAR(100) NULL,
  FILENAME NVARCHAR(255) NULL
);
ALTER TABLE KARCHIVE ADD EDOCID INT NULL;
CREATE TABLE EDOC (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  MIME_TYPE INT NULL,
  MIME NVARCHAR(100) NULL,
  NAME NVARCHAR(100) NULL,
  FILENAME NVARCHAR(255) NULL,
  EDOC_ID INT NULL
);
INSERT INTO `Table` (ID, Name, UniqueIdentifier) SELECT 20, 'KARCHIVE', 'TBL20' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM `Table` WHERE Name = 'KARCHIVE');
INSERT INTO Field (Name, TableID, DataType, Length, SortOrder)
  SELECT f.Name, t.ID, f.DataType, f.Length, f.SortOrder FROM `Table` t
  JOIN (SELECT 'ID' AS Name, 8 AS DataType, 4 AS Length, 1 AS SortOrder UNION ALL SELECT 'NAME', 12, 100, 2 UNION ALL SELECT 'FILENAME', 12, 255, 3) f
  WHERE t.Name = 'KARCHIVE' AND NOT EXISTS (SELECT 1 FROM Field x WHERE x.TableID = t.ID);
GO
