-- model: the SQL Server instance's model database, where 009_setsql creates FormatDate for the
-- databases made after it.
SELECT 1;
