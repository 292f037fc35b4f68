/* The database's GLOBAL version row, when the database has none yet (run by the connection step
   on Oracle when the settings were not the K1 ones; running it again changes nothing). */
INSERT INTO data_version (version_name, description, version_value)
  SELECT 'GLOBAL', 'TORMEVEL', 'V350' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM data_version WHERE version_name = 'GLOBAL')
GO
