#!/usr/bin/env bash
# Writes the model files of a model database <ModelDB>/<db>.mdb (made by make-mdb.sh) beside it, from
# its tables (the plain SQL of db/mdb/G7Path/ModelDB/<db>.mdb.sql):
#   Script/C<db>.txt  its model script, as GTemplate's GScript (063) reads one: each table a CREATE TABLE
#                     [T] ( with a column a line "Name<tab>type NULL|NOT NULL" ), GO, then its primary
#                     key (the name DAO gives it, PrimaryKey) and other indexes as ALTER TABLE ... ADD
#                     CONSTRAINT / CREATE INDEX lines;
#   C<db>.JPA         that script as GScript.LoadScript(<db>) reads it: each line coded on its own
#                     (Base64 of its UTF-8 bytes);
#   C<db>.G7          the tables in the order they are made, a TABLE=<name> line each, as
#                     TransferDataBase (064) reads them.
# Usage: model-files.sh <ModelDB>/<db>.mdb      (needs sqlite3 and base64)
set -euo pipefail
mdb=$1
dir=$(dirname "$mdb")
db=$(basename "$mdb" .mdb)
q() { sqlite3 -bail "$mdb" "$1"; }
mkdir -p "$dir/Script"
script=$dir/Script/C$db.txt
order=$dir/C$db.G7
echo "# Model script of $db.mdb (ModelDB\\$db.mdb)" > "$script"
echo "[$db]" > "$order"
for t in $(q "SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite%' ORDER BY rowid"); do
  echo "TABLE=$t" >> "$order"
  {
    echo "CREATE TABLE [$t] ("
    q "SELECT char(9) || name || char(9) || type || CASE WHEN \"notnull\" THEN ' NOT NULL' ELSE ' NULL' END
       || CASE WHEN cid < (SELECT max(cid) FROM pragma_table_info('$t')) THEN ',' ELSE '' END
       FROM pragma_table_info('$t') ORDER BY cid"
    echo ")"
    echo "GO"
    pk=$(q "SELECT group_concat(name, ', ') FROM (SELECT name FROM pragma_table_info('$t') WHERE pk > 0 ORDER BY pk)")
    if [ -n "$pk" ]; then
      printf 'ALTER TABLE [%s] ADD CONSTRAINT PrimaryKey PRIMARY KEY (%s)\nGO\n' "$t" "$pk"
    fi
    q "SELECT CASE WHEN l.\"unique\" THEN 'ALTER TABLE [$t] ADD CONSTRAINT ' || l.name || ' UNIQUE ('
       ELSE 'CREATE INDEX ' || l.name || ' ON $t (' END
       || (SELECT group_concat(name, ', ') FROM (SELECT name FROM pragma_index_info(l.name) ORDER BY seqno)) || ')'
       || CASE WHEN l.\"unique\" THEN char(10) || 'GO' ELSE '' END
       FROM pragma_index_list('$t') l WHERE l.origin <> 'pk' ORDER BY l.seq DESC"
  } >> "$script"
done
while IFS= read -r line; do
  printf '%s' "$line" | base64 -w0
  echo
done < "$script" > "$dir/C$db.JPA"
