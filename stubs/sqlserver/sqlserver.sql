-- Stand-in for SQL Server: what makes PostgreSQL answer the SQL Server SQL the suite sends.
-- '+' on text concatenates, as in Code+' '+Name (NULL on either side gives NULL, as in SQL Server).
CREATE FUNCTION sqlserver_concat(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2';
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = sqlserver_concat);
-- FORMAT(date, '.NET pattern') (GB.SQLConverter.GFormatDate): yyyy MM dd HH mm ss and dddd (day name).
CREATE FUNCTION format(timestamp, text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT to_char($1, replace(replace(replace(replace(replace(replace(replace($2,
    'dddd', 'FMDay'), 'yyyy', 'YYYY'), 'MM', 'XX'), 'mm', 'MI'), 'XX', 'MM'), 'HH', 'HH24'), 'ss', 'SS'))
$$;
-- LEN(text): length without trailing blanks (GB.SQLConverter.GLen); LEN(number): that of its text.
CREATE FUNCTION len(text) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';
CREATE FUNCTION len(numeric) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT length($1::text)';
-- ROUND(float, n) and ROUND(x, n, 1) (truncation) on floating columns (GB.SQLConverter.GFormatDouble, GCFix).
CREATE FUNCTION round(double precision, int) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric, $2)::double precision';
CREATE FUNCTION round(numeric, int, int) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $3 = 0 THEN round($1, $2) ELSE trunc($1, $2) END';
CREATE FUNCTION round(double precision, int, int) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric, $2, $3)::double precision';
-- datetime, SQL Server's date and time type (CAST(... AS DATETIME), datetime columns).
CREATE DOMAIN datetime AS timestamp;
-- 009_setsql (SQL Server's logins, through stubs/sqlserver/TSql.vb's translation): sa, the
-- instance's built-in administrator login (a PostgreSQL role is the SQL Server login).
DO $$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'sa') THEN CREATE ROLE sa SUPERUSER LOGIN; END IF; END$$;
-- syslogins and sysdatabases (master's catalog views): the login roles, the databases.
CREATE VIEW syslogins AS SELECT rolname::varchar AS name FROM pg_roles WHERE rolcanlogin;
CREATE VIEW sysdatabases AS SELECT datname::varchar AS name FROM pg_database WHERE NOT datistemplate;
-- The logins' system procedures (EXEC sp_x 'a', 'b' is sent as CALL sp_x('a', 'b')): a Windows
-- login (sp_revokelogin) is a role too; the server roles sysadmin, dbcreator and securityadmin
-- are the attributes SUPERUSER, CREATEDB and CREATEROLE.
CREATE PROCEDURE sp_addlogin(loginame text, passwd text DEFAULT NULL) LANGUAGE plpgsql AS $$
BEGIN EXECUTE pg_catalog.format('CREATE ROLE %I LOGIN PASSWORD %L', loginame, passwd); END$$;
CREATE PROCEDURE sp_droplogin(loginame text) LANGUAGE plpgsql AS $$
BEGIN EXECUTE pg_catalog.format('DROP ROLE %I', loginame); END$$;
CREATE PROCEDURE sp_revokelogin(loginame text) LANGUAGE plpgsql AS $$
BEGIN EXECUTE pg_catalog.format('DROP ROLE %I', loginame); END$$;
CREATE PROCEDURE sp_password(old text, new text, loginame text) LANGUAGE plpgsql AS $$
BEGIN EXECUTE pg_catalog.format('ALTER ROLE %I PASSWORD %L', loginame, new); END$$;
CREATE PROCEDURE sp_addsrvrolemember(loginame text, rolename text) LANGUAGE plpgsql AS $$
BEGIN
  EXECUTE pg_catalog.format('ALTER ROLE %I %s', loginame, CASE lower(rolename) WHEN 'sysadmin' THEN 'SUPERUSER'
    WHEN 'dbcreator' THEN 'CREATEDB' WHEN 'securityadmin' THEN 'CREATEROLE' END);
  IF lower(rolename) NOT IN ('sysadmin', 'dbcreator', 'securityadmin') THEN RAISE EXCEPTION 'Unknown server role %', rolename; END IF;
END$$;
-- OBJECT_ID(name): a table's or a function's id, NULL when there is none (schema dbo is public).
CREATE FUNCTION object_id(text) RETURNS int LANGUAGE sql STABLE AS $$
  SELECT COALESCE(to_regclass(regexp_replace($1, '^dbo\.', '', 'i'))::oid, to_regproc(regexp_replace($1, '^dbo\.', '', 'i'))::oid)::int
$$;
-- STR(float): the rounded number right-aligned on 10 characters (10 stars when longer).
CREATE FUNCTION str(double precision) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN length(round($1)::bigint::text) > 10 THEN repeat('*', 10) ELSE lpad(round($1)::bigint::text, 10) END
$$;
-- DATEPART(unit, date) and DATENAME(unit, date), the unit sent quoted: year yy yyyy, quarter q qq,
-- month m mm, day of year y dy, day d dd, week wk ww, weekday dw (Sunday 1), hour hh, minute mi n,
-- second ss s; names in English.
CREATE FUNCTION datepart(text, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower($1) WHEN 'yy' THEN extract(year FROM $2) WHEN 'yyyy' THEN extract(year FROM $2)
    WHEN 'q' THEN extract(quarter FROM $2) WHEN 'qq' THEN extract(quarter FROM $2)
    WHEN 'm' THEN extract(month FROM $2) WHEN 'mm' THEN extract(month FROM $2)
    WHEN 'y' THEN extract(doy FROM $2) WHEN 'dy' THEN extract(doy FROM $2)
    WHEN 'd' THEN extract(day FROM $2) WHEN 'dd' THEN extract(day FROM $2)
    WHEN 'wk' THEN extract(week FROM $2) WHEN 'ww' THEN extract(week FROM $2)
    WHEN 'dw' THEN extract(dow FROM $2) + 1 WHEN 'hh' THEN extract(hour FROM $2)
    WHEN 'mi' THEN extract(minute FROM $2) WHEN 'n' THEN extract(minute FROM $2)
    WHEN 'ss' THEN floor(extract(second FROM $2)) WHEN 's' THEN floor(extract(second FROM $2)) END::int
$$;
CREATE FUNCTION datename(text, timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower($1) WHEN 'mm' THEN to_char($2, 'FMMonth') WHEN 'm' THEN to_char($2, 'FMMonth')
    WHEN 'dw' THEN to_char($2, 'FMDay') ELSE datepart($1, $2)::text END
$$;
-- CLNG(x): Access's conversion to a long integer (rounded), which 005 sends in an ORDER BY.
CREATE FUNCTION clng(text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT round(trim($1)::numeric)::int $$;
CREATE FUNCTION clng(numeric) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT round($1)::int $$;
-- DATEDIFF(unit, start, end) (GB.SQLConverter.GDateDiff; GMDB sends the unit quoted): the number of
-- unit boundaries crossed from start to end, for year, quarter, month, week, day, hour, minute, second.
CREATE FUNCTION datediff(text, timestamp, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower($1)
    WHEN 'year' THEN extract(year FROM $3) - extract(year FROM $2)
    WHEN 'quarter' THEN (extract(year FROM $3) - extract(year FROM $2)) * 4 + extract(quarter FROM $3) - extract(quarter FROM $2)
    WHEN 'month' THEN (extract(year FROM $3) - extract(year FROM $2)) * 12 + extract(month FROM $3) - extract(month FROM $2)
    WHEN 'week' THEN (date_trunc('day', $3)::date - extract(dow FROM $3)::int - (date_trunc('day', $2)::date - extract(dow FROM $2)::int)) / 7
    WHEN 'day' THEN date_trunc('day', $3)::date - date_trunc('day', $2)::date
    ELSE floor(extract(epoch FROM date_trunc(CASE lower($1) WHEN 'hour' THEN 'hour' WHEN 'minute' THEN 'minute' ELSE 'second' END, $3)
      - date_trunc(CASE lower($1) WHEN 'hour' THEN 'hour' WHEN 'minute' THEN 'minute' ELSE 'second' END, $2))
      / CASE lower($1) WHEN 'hour' THEN 3600 WHEN 'minute' THEN 60 ELSE 1 END) END::int
$$;
