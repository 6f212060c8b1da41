-- Stand-in for SQL Server: what makes PostgreSQL answer the SQL Server SQL the suite sends.
-- '+' on text concatenates, as in Code+' '+Name (NULL on either side gives NULL, as in SQL Server).
CREATE FUNCTION sqlserver_concat(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2';
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = sqlserver_concat);
-- FORMAT(date, '.NET pattern') (GB.SQLConverter.GFormatDate): yyyy MM dd HH mm ss and dddd (day name).
CREATE FUNCTION format(timestamp, text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT to_char($1, replace(replace(replace(replace(replace(replace(replace($2,
    'dddd', 'FMDay'), 'yyyy', 'YYYY'), 'MM', 'XX'), 'mm', 'MI'), 'XX', 'MM'), 'HH', 'HH24'), 'ss', 'SS'))
$$;
-- LEN(text): length without trailing blanks (GB.SQLConverter.GLen).
CREATE FUNCTION len(text) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';
-- ROUND(float, n) and ROUND(x, n, 1) (truncation) on floating columns (GB.SQLConverter.GFormatDouble, GCFix).
CREATE FUNCTION round(double precision, int) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric, $2)::double precision';
CREATE FUNCTION round(numeric, int, int) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $3 = 0 THEN round($1, $2) ELSE trunc($1, $2) END';
CREATE FUNCTION round(double precision, int, int) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric, $2, $3)::double precision';
-- datetime, SQL Server's date and time type (CAST(... AS DATETIME), datetime columns).
CREATE DOMAIN datetime AS timestamp;
