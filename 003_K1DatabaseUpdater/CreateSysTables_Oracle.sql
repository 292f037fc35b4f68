/* The database updater's system objects (run by the connection step on Oracle): the view of the
   tables an update would meet already in the database. */
CREATE OR REPLACE VIEW all_dd_conflicts_vw AS
  SELECT TABLE_NAME AS table_name, 'an existing table' AS conflict_type FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE()
GO
