-- Stand-in for SQL Server: what makes PostgreSQL answer the SQL Server SQL the suite sends.
-- '+' on text concatenates, as in Code+' '+Name (NULL on either side gives NULL, as in SQL Server).
CREATE FUNCTION sqlserver_concat(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2';
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = sqlserver_concat);
