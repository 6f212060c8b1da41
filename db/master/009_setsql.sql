-- master: the SQL Server instance's own database (DSN master), through which GBasic's GSQLServer
-- reaches the instance (009_setsql: logins in syslogins, databases in sysdatabases, from sqlserver.sql).
SELECT 1;
