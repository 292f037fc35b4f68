-- The generic SPSys_ procedures of clsSystemStoredProcedureBase, called by clsDatabaseBase with
-- @-parameters of the same names. Table and field names arrive as values and are quoted here.
DELIMITER //

-- One row of any table by ID.
CREATE PROCEDURE SPSys_Get_Item(IN TableName VARCHAR(128), IN ID INT)
BEGIN
  SET @sql = CONCAT('SELECT * FROM `', REPLACE(TableName, '`', ''), '` WHERE ID = ?');
  SET @id = ID;
  PREPARE stmt FROM @sql;
  EXECUTE stmt USING @id;
  DEALLOCATE PREPARE stmt;
END //

-- The rows of a table whose FieldName holds ID; every row when no field is named.
CREATE PROCEDURE SPSys_Get_List(IN TableName VARCHAR(128), IN FieldName VARCHAR(128), IN ID INT)
BEGIN
  IF FieldName IS NULL OR FieldName = '' THEN
    SET @sql = CONCAT('SELECT * FROM `', REPLACE(TableName, '`', ''), '` ORDER BY ID');
    PREPARE stmt FROM @sql;
    EXECUTE stmt;
  ELSE
    SET @sql = CONCAT('SELECT * FROM `', REPLACE(TableName, '`', ''), '` WHERE `', REPLACE(FieldName, '`', ''), '` = ? ORDER BY ID');
    SET @id = ID;
    PREPARE stmt FROM @sql;
    EXECUTE stmt USING @id;
  END IF;
  DEALLOCATE PREPARE stmt;
END //

-- The profile whose user name and password both match; no row otherwise.
CREATE PROCEDURE SPSys_Login_Get_Item(IN UserName VARCHAR(50), IN Password VARCHAR(50))
BEGIN
  SELECT * FROM UserProfile p WHERE p.UserName = UserName AND BINARY p.Password = BINARY Password;
END //

-- The profile marked as the default one.
CREATE PROCEDURE SPSys_Profile_Get_Default(IN ReturnType VARCHAR(50))
BEGIN
  SELECT * FROM UserProfile p WHERE p.IsDefault = 1 ORDER BY p.ID LIMIT 1;
END //

-- A new row with the columns every data object has; the new row comes back.
CREATE PROCEDURE SPSys_Insert(IN TableName VARCHAR(128), IN ID INT, IN ExternalID VARCHAR(50), IN SecurityID INT, IN TypeID INT)
BEGIN
  SET @sql = CONCAT('INSERT INTO `', REPLACE(TableName, '`', ''), '` (ExternalID, SecurityID, TypeID) VALUES (?, ?, ?)');
  SET @ext = ExternalID, @sec = SecurityID, @typ = TypeID;
  PREPARE stmt FROM @sql;
  EXECUTE stmt USING @ext, @sec, @typ;
  DEALLOCATE PREPARE stmt;
  SET @id = LAST_INSERT_ID();
  SET @sql = CONCAT('SELECT * FROM `', REPLACE(TableName, '`', ''), '` WHERE ID = ?');
  PREPARE stmt FROM @sql;
  EXECUTE stmt USING @id;
  DEALLOCATE PREPARE stmt;
END //

-- The common columns of one row by ID; the row comes back.
CREATE PROCEDURE SPSys_Update(IN TableName VARCHAR(128), IN ID INT, IN ExternalID VARCHAR(50), IN SecurityID INT, IN TypeID INT)
BEGIN
  SET @sql = CONCAT('UPDATE `', REPLACE(TableName, '`', ''), '` SET ExternalID = ?, SecurityID = ?, TypeID = ? WHERE ID = ?');
  SET @ext = ExternalID, @sec = SecurityID, @typ = TypeID, @id = ID;
  PREPARE stmt FROM @sql;
  EXECUTE stmt USING @ext, @sec, @typ, @id;
  DEALLOCATE PREPARE stmt;
  SET @sql = CONCAT('SELECT * FROM `', REPLACE(TableName, '`', ''), '` WHERE ID = ?');
  PREPARE stmt FROM @sql;
  EXECUTE stmt USING @id;
  DEALLOCATE PREPARE stmt;
END //

-- The link tables among the described tables.
CREATE PROCEDURE SPSys_LinkTable_Get_List()
BEGIN
  SELECT * FROM `Table` t WHERE t.Name LIKE 'Link%' ORDER BY t.ID;
END //

-- A link row joining the prime record to the foreign record.
CREATE PROCEDURE SPSys_Link_Insert(IN TableName VARCHAR(128), IN PrimeLink VARCHAR(128), IN PrimeLinkID INT, IN ForeignLink VARCHAR(128), IN ForeignLinkID INT)
BEGIN
  SET @sql = CONCAT('INSERT INTO `', REPLACE(TableName, '`', ''), '` (`', REPLACE(PrimeLink, '`', ''), '`, `', REPLACE(ForeignLink, '`', ''), '`) VALUES (?, ?)');
  SET @prime = PrimeLinkID, @foreign = ForeignLinkID;
  PREPARE stmt FROM @sql;
  EXECUTE stmt USING @prime, @foreign;
  DEALLOCATE PREPARE stmt;
END //

-- The link between the two records; every link of the prime record when no foreign link is named.
CREATE PROCEDURE SPSys_Link_Delete(IN TableName VARCHAR(128), IN PrimeLink VARCHAR(128), IN PrimeLinkID INT, IN ForeignLink VARCHAR(128), IN ForeignLinkID INT)
BEGIN
  SET @sql = CONCAT('DELETE FROM `', REPLACE(TableName, '`', ''), '` WHERE `', REPLACE(PrimeLink, '`', ''), '` = ?');
  SET @prime = PrimeLinkID, @foreign = ForeignLinkID;
  IF ForeignLink IS NULL THEN
    PREPARE stmt FROM @sql;
    EXECUTE stmt USING @prime;
  ELSE
    SET @sql = CONCAT(@sql, ' AND `', REPLACE(ForeignLink, '`', ''), '` = ?');
    PREPARE stmt FROM @sql;
    EXECUTE stmt USING @prime, @foreign;
  END IF;
  DEALLOCATE PREPARE stmt;
END //

-- The latest movement of a physical record in the movement table named.
CREATE PROCEDURE SPSys_Log_Get_LastMovement(IN TableName VARCHAR(128), IN PhysicalID INT)
BEGIN
  SET @sql = CONCAT('SELECT * FROM `', REPLACE(TableName, '`', ''), '` WHERE PhysicalID = ? ORDER BY MovedDate DESC, ID DESC LIMIT 1');
  SET @id = PhysicalID;
  PREPARE stmt FROM @sql;
  EXECUTE stmt USING @id;
  DEALLOCATE PREPARE stmt;
END //

-- The sequences of an auto-number format.
CREATE PROCEDURE SPSys_Get_MultipleSequence(IN AutoNumberID INT)
BEGIN
  SELECT * FROM AutoNumberFormatMultipleSequence s WHERE s.AutoNumberFormatID = AutoNumberID ORDER BY s.ID;
END //

-- The installation's configuration.
CREATE PROCEDURE SPSys_K1Config_Get_Default()
BEGIN
  SELECT * FROM K1Configuration ORDER BY ID LIMIT 1;
END //

-- The RecCapture filters whose agent is gone.
CREATE PROCEDURE SPLon_Orphan_Get_List()
BEGIN
  SELECT f.* FROM CaptureFilters f LEFT JOIN CaptureAgents a ON a.ID = f.AgentID WHERE a.ID IS NULL ORDER BY f.ID;
END //

-- The auto-fill rules and auto-number formats (clsDatabaseBase.ExecSP*_fncls*_Get); Origin says who
-- asks and changes nothing here.
CREATE PROCEDURE fnclsAutoFills_Get(IN Origin INT)
BEGIN
  SELECT * FROM AutoFill ORDER BY ID;
END //

CREATE PROCEDURE fnclsAutoNumberFormat_Get(IN ID INT, IN Origin INT)
BEGIN
  SELECT * FROM AutoNumberFormat f WHERE f.ID = ID;
END //

CREATE PROCEDURE fnclsAutoNumberFormats_Get(IN Origin INT)
BEGIN
  SELECT * FROM AutoNumberFormat ORDER BY ID;
END //

-- The sequences of a multiple-sequence format (all of them for format 0), and one of them.
CREATE PROCEDURE fnclsAutoNumberFormatMultipleSequence_Get(IN ID INT, IN Origin INT)
BEGIN
  SELECT * FROM AutoNumberFormatMultipleSequence s WHERE s.ID = ID;
END //

CREATE PROCEDURE fnclsAutoNumberFormatMultipleSequences_Get(IN AutoNumberFormatID INT, IN Origin INT)
BEGIN
  SELECT * FROM AutoNumberFormatMultipleSequence s WHERE AutoNumberFormatID = 0 OR s.AutoNumberFormatID = AutoNumberFormatID ORDER BY s.ID;
END //

-- TACIT (TACIT.asmx). A person sees the solicitations queued for them and those they put;
-- with UseDate only those still current at CurrentDate. (Parameters are named as the callers
-- name them; columns are qualified, since a parameter hides a column of its name.)
CREATE PROCEDURE SPTkSolicitations_GetList(IN PersonID INT, IN UseDate BIT, IN CurrentDate DATETIME)
BEGIN
  SELECT s.ID, s.Subject, s.Details, s.CreatorPersonID, p.Name AS Author,
    (SELECT COUNT(*) FROM Tacit t WHERE t.SolicitationID = s.ID AND t.IsVisible = 1) AS Replies, s.CreatedDate AS `Date`,
    s.IsDraft AS isDraft, s.ExternalID, s.Keywords, s.Organizations, s.People, s.Products, w.ExternalID AS WeightingExternalID,
    s.LastModifiedDate, s.CurrencyDate, s.CreatedDate, s.SecurityID, s.WeightingID, q.ID AS QueueID, q.IsRead AS isRead
  FROM Solicitation s LEFT JOIN Person p ON p.ID = s.CreatorPersonID LEFT JOIN Weighting w ON w.ID = s.WeightingID
    LEFT JOIN TkQueue q ON q.SolicitationID = s.ID AND q.PersonID = PersonID
  WHERE ((q.ID IS NOT NULL AND q.IsVisible = 1) OR s.CreatorPersonID = PersonID)
    AND (UseDate = 0 OR s.CurrencyDate IS NULL OR s.CurrencyDate >= CurrentDate)
  ORDER BY s.CreatedDate DESC, s.ID DESC;
END //

CREATE PROCEDURE SPTkSolicitation_Visible(IN QueueID INT, IN Visible BIT)
BEGIN
  UPDATE TkQueue q SET q.IsVisible = Visible, q.LastModifiedDate = NOW() WHERE q.ID = QueueID;
END //

CREATE PROCEDURE SPTkTacit_User_GetList(IN PersonID INT, IN UseDate BIT, IN CurrentDate DATETIME)
BEGIN
  SELECT i.* FROM TacitItem i WHERE i.IsVisible = 1 AND (UseDate = 0 OR i.CurrencyDate IS NULL OR i.CurrencyDate >= CurrentDate)
  ORDER BY i.CreatedDate DESC, i.ID DESC;
END //

CREATE PROCEDURE SPTkTacit_Responses_GetList(IN SolicitationID INT, IN UseDate BIT, IN CurrentDate DATETIME)
BEGIN
  SELECT i.* FROM TacitItem i WHERE i.SolicitationID = SolicitationID AND i.IsVisible = 1
    AND (UseDate = 0 OR i.CurrencyDate IS NULL OR i.CurrencyDate >= CurrentDate) ORDER BY i.CreatedDate, i.ID;
END //

-- The replies to every solicitation the person put.
CREATE PROCEDURE SPTkUserSolicitations_Responses_GetList(IN PersonID INT, IN UseDate BIT, IN CurrentDate DATETIME)
BEGIN
  SELECT i.* FROM TacitItem i JOIN Solicitation s ON s.ID = i.SolicitationID
  WHERE s.CreatorPersonID = PersonID AND i.IsVisible = 1 AND (UseDate = 0 OR i.CurrencyDate IS NULL OR i.CurrencyDate >= CurrentDate)
  ORDER BY i.CreatedDate, i.ID;
END //

CREATE PROCEDURE SPTkTacit_Visible(IN TacitID INT, IN Visible BIT)
BEGIN
  UPDATE Tacit t SET t.IsVisible = Visible, t.LastModifiedDate = NOW() WHERE t.ID = TacitID;
END //

CREATE PROCEDURE SPTkQueue_User_GetList(IN SolicitationID INT)
BEGIN
  SELECT q.ID AS QueueID, q.PersonID, p.Name AS Author, q.Subject, q.IsRead AS isRead, q.Replied, q.IsVisible, q.SecurityID, q.ExternalID
  FROM TkQueue q LEFT JOIN Person p ON p.ID = q.PersonID WHERE q.SolicitationID = SolicitationID ORDER BY q.ID;
END //

CREATE PROCEDURE SPTkQueue_Solicitation_Read(IN QueueID INT, IN IsRead BIT)
BEGIN
  UPDATE TkQueue q SET q.IsRead = IsRead, q.LastModifiedDate = NOW() WHERE q.ID = QueueID;
END //

-- A solicitation sent to a mail list: the link, and a queue item for each member not queued yet.
CREATE PROCEDURE SPTkQueue_SolicitationMailList_Insert(IN SolicitationID INT, IN MailListID INT)
BEGIN
  INSERT INTO LinkSolicitationMailList (SolicitationID, MailListID) VALUES (SolicitationID, MailListID);
  INSERT INTO TkQueue (Subject, SecurityID, PersonID, SolicitationID, LastModifiedDate)
    SELECT s.Subject, s.SecurityID, l.PersonID, s.ID, NOW() FROM Solicitation s JOIN LinkMailListPerson l ON l.MailListID = MailListID
    WHERE s.ID = SolicitationID AND NOT EXISTS (SELECT 1 FROM TkQueue q WHERE q.SolicitationID = s.ID AND q.PersonID = l.PersonID);
END //

-- A changed solicitation is news again to everyone it is queued for.
CREATE PROCEDURE SPTkQueue_SolicitationMailList_Update(IN SolicitationID INT)
BEGIN
  UPDATE TkQueue q JOIN Solicitation s ON s.ID = q.SolicitationID SET q.Subject = s.Subject, q.IsRead = 0, q.LastModifiedDate = NOW()
  WHERE q.SolicitationID = SolicitationID;
END //

CREATE PROCEDURE SPTkQueue_Replied_Update(IN SolicitationID INT, IN PersonID INT)
BEGIN
  UPDATE TkQueue q SET q.Replied = 1, q.LastModifiedDate = NOW() WHERE q.SolicitationID = SolicitationID AND q.PersonID = PersonID;
END //

DELIMITER ;
