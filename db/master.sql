-- SQL Server's `master` database as far as the code reads it: its catalogue of databases (master.dbo.sysdatabases,
-- which the SQL Server stand-in reads as master.sysdatabases), one row a database that the stand-in holds, MariaDB's
-- own system schemas left out.
CREATE VIEW sysdatabases AS SELECT SCHEMA_NAME AS name FROM information_schema.SCHEMATA
  WHERE SCHEMA_NAME NOT IN ('information_schema', 'mysql', 'performance_schema', 'sys', 'test');
