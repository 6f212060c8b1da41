#!/usr/bin/env bash
# Stand-in for the SQL Server the suite's code opens by ODBC DSN: starts PostgreSQL on 127.0.0.1,
# (re)creates one database for each folder db/<Name>/ with the SQL Server compatibility layer
# (sqlserver.sql) and that folder's *.sql files (tables and rows, in name order), and writes the
# ODBC DSN <Name> for it in /etc/odbc.ini (psqlODBC, Unicode driver). Run as root; running it again
# starts afresh.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
db=$(cd "$here/../../db" && pwd)
data=$(cd "$here/../../data" && pwd)   # the suite's data folder: :'data' in the rows' SQL
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
conf=/etc/postgresql/$ver/main
[ -d "$conf" ] || pg_createcluster "$ver" main
sed -i "s/^#\?listen_addresses.*/listen_addresses = '127.0.0.1'/" "$conf/postgresql.conf"
grep -q '^host all all 127.0.0.1/32 trust' "$conf/pg_hba.conf" ||
  sed -i '1i host all all 127.0.0.1/32 trust' "$conf/pg_hba.conf"
pg_ctlcluster "$ver" main status >/dev/null 2>&1 || pg_ctlcluster "$ver" main start
pg_ctlcluster "$ver" main reload
psql_() { su postgres -c "psql -v ON_ERROR_STOP=1 -q -h 127.0.0.1 $*"; }
for role in root g7; do
  psql_ "-d postgres -c \"DO \\\$\\\$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname='$role') THEN CREATE ROLE $role SUPERUSER LOGIN; END IF; END\\\$\\\$\""
done
: > /etc/odbc.ini
for dir in "$db"/*/; do
  name=$(basename "$dir")
  [ "$name" = mdb ] && continue   # the Access databases: stubs/DAO/make-mdb.sh
  lower=$(echo "$name" | tr '[:upper:]' '[:lower:]')
  psql_ "-d postgres -c 'DROP DATABASE IF EXISTS $lower WITH (FORCE)' -c 'CREATE DATABASE $lower OWNER g7'"
  psql_ "-d $lower -f '$here/sqlserver.sql'"
  for sql in "$dir"*.sql; do
    [ -e "$sql" ] && psql_ "-d $lower -v data='$data' -f '$sql'"
  done
  cat >> /etc/odbc.ini <<INI
[$name]
Driver = PostgreSQL Unicode
Servername = 127.0.0.1
Port = 5432
Database = $lower
Username = g7
UseServerSidePrepare = 1
BoolsAsChar = 0

INI
done
echo "database stand-in ready: $(grep -c '^\[' /etc/odbc.ini) DSN(s)"
