/* Version 6: the documents' defaults and their first record (the MIME type the migrated files get);
   the SOP forms' new form type, Decision Log. */
ALTER TABLE EDOC MODIFY MIME_TYPE INT NOT NULL DEFAULT 4;
CREATE TABLE IF NOT EXISTS FormType (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Name NVARCHAR(100) NOT NULL
);
INSERT INTO EDOC (MIME_TYPE, MIME, NAME) VALUES (4, 'application/octet-stream', 'MIME type');
INSERT INTO FormType (Name) SELECT 'Decision Log' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM FormType WHERE Name = 'Decision Log');
GO
