/* Version 2: SP_INSERT_ITEM4 inserts an item (a person) and, given a user name, its user account
   (a profile of that person that logs on with the name and password). */
CREATE OR REPLACE PROCEDURE SP_INSERT_ITEM4(IN ItemName VARCHAR(100), IN UserName VARCHAR(50), IN UserPassword VARCHAR(50))
BEGIN
  INSERT INTO Person (Name, IsActive) VALUES (ItemName, 1);
  IF UserName IS NOT NULL AND UserName <> '' THEN
    INSERT INTO UserProfile (Name, UserName, Password, LastName, Language, PersonID) VALUES (ItemName, UserName, UserPassword, ItemName, 1, LAST_INSERT_ID());
  END IF;
END;
GO
