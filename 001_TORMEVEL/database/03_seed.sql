-- The plainest data a first log on needs: the schema version, the administrator and the landing
-- page's message (system variable 1).
INSERT INTO DatabaseVersion (Version) VALUES (1);

INSERT INTO UserProfile (Name, UserName, Password, FirstName, LastName, Language, IsAdministrator, DisplayTableList)
VALUES ('Administrator', 'admin', 'tormevel', 'System', 'Administrator', 1, 1, 1);

INSERT INTO SystemVariable (ID, Name, Value) VALUES (1, 'Default', 'Welcome to TORMEVEL. Please log in to continue.');
