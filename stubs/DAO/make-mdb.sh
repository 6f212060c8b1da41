#!/usr/bin/env bash
# Makes the Access databases the suite ships (stand-in: SQLite files under their .mdb names, which the
# DAO stand-in opens) from the plain SQL in db/mdb/: db/mdb/<Root>/<path>.mdb.sql becomes
# <Root's folder>/<path>.mdb. Roots: G7Path and GPath, the suite's program and data folders (given as
# arguments or by $G7PATH and $GPATH), or a module folder NNN_Name, whose program's folder
# (NNN_Name/src/bin/Debug/net48) holds the file. A file made before is made afresh. A model of G7Path's
# ModelDB also gets its model script and table order beside it (model-files.sh).
# Usage: make-mdb.sh [G7PATH [GPATH]]      (needs the sqlite3 command)
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
repo=$(cd "$here/../.." && pwd)
g7=${1:-${G7PATH:?G7Path folder: argument 1 or \$G7PATH}}
gp=${2:-${GPATH:?GPath folder: argument 2 or \$GPATH}}
cd "$repo/db/mdb"
find . -name '*.mdb.sql' | sort | while read -r sql; do
  rel=${sql#./}
  root=${rel%%/*}
  path=${rel#*/}
  case "$root" in
    G7Path) dir=$g7 ;;
    GPath) dir=$gp ;;
    *) dir=$repo/$root/src/bin/Debug/net48 ;;
  esac
  out=$dir/${path%.sql}
  mkdir -p "$(dirname "$out")"
  rm -f "$out"
  sqlite3 -bail "$out" < "$sql"
  echo "$out"
  case "$root/$path" in G7Path/ModelDB/*) "$here/model-files.sh" "$out" ;; esac
done
