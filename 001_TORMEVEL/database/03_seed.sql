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
