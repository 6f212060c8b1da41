#!/usr/bin/env bash
# Points the suite at this folder: writes the registry values GB.Init reads (Mono's registry,
# HKEY_USERS\.Default\Software\IXNOREL\GENERAL): G7Path, GPath, GCurrentPath and GLocalPath are
# this folder (INI\, Message\, LocalIni\, ...), GHelpPath its Help\ folder. Run as the user that
# runs the programs (root here).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
csharp -e "var k = Microsoft.Win32.Registry.Users.CreateSubKey(@\".Default\Software\IXNOREL\GENERAL\");
foreach (var n in new[] { \"G7Path\", \"GPath\", \"GCurrentPath\", \"GLocalPath\" }) k.SetValue(n, \"$here\");
k.SetValue(\"GHelpPath\", \"$here/Help\"); k.Close();"
# This machine's key (Installation\KM), the installer's value: it finds the machine's cash desk, which
# the database stand-in makes afresh with that key (db/GData/900_Site.sql, LockKey).
csharp -e "var k = Microsoft.Win32.Registry.Users.CreateSubKey(@\".Default\Software\IXNOREL\Installation\");
k.SetValue(\"KM\", \"6K6I6G6R6M6K6J6X6K6S\"); k.Close();"
echo "suite folders: $here"
# The Access data source GReportClient (080's work database DB/GReportClient.mdb, a SQLite file for
# the Jet stand-in), as an install registers it: its DBQ under HKLM\Software\ODBC\ODBC.INI (which
# GGReportClient.Init reads) and its entry in the user's odbc.ini (which the report engine opens).
mdb="$here/DB/GReportClient.mdb"
csharp -e "var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\ODBC\ODBC.INI\GReportClient\");
k.SetValue(\"DBQ\", \"$mdb\"); k.SetValue(\"Driver\", \"SQLite3\"); k.Close();"
ini="$HOME/.odbc.ini"; touch "$ini"
awk '/^\[/{skip=($0=="[GReportClient]")} !skip' "$ini" > "$ini.tmp" && mv "$ini.tmp" "$ini"
printf '[GReportClient]\nDriver=SQLite3\nDatabase=%s\n' "$mdb" >> "$ini"
# regvt (089) and facvt (003) open the interface database Interfac.mdb (made by stubs/DAO/make-mdb.sh)
# in the folder their ini's path_db names: this folder's specific/interfac.
sed -i "s|^path_db=.*|path_db=$here/specific/interfac|" "$here/specific/interfac/regvt.ini"
# The Access data source GReportRental (075's rental-book database DB/GReportRental.mdb), as for
# GReportClient: its DBQ (which GDrariRia.Init reads) and its entry in the user's odbc.ini.
mdb="$here/DB/GReportRental.mdb"
csharp -e "var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\ODBC\ODBC.INI\GReportRental\");
k.SetValue(\"DBQ\", \"$mdb\"); k.SetValue(\"Driver\", \"SQLite3\"); k.Close();"
awk '/^\[/{skip=($0=="[GReportRental]")} !skip' "$ini" > "$ini.tmp" && mv "$ini.tmp" "$ini"
printf '[GReportRental]\nDriver=SQLite3\nDatabase=%s\n' "$mdb" >> "$ini"
# GState (065) and Report17 (060) register their data source on first start when it is missing: one that
# another copy of the suite registered would keep them on that copy's files, so it goes.
awk '/^\[/{skip=($0=="[GState]" || $0=="[Report17]")} !skip' "$ini" > "$ini.tmp" && mv "$ini.tmp" "$ini"
sed -i "s|^path_db=.*|path_db=$here/specific/interfac|" "$here/specific/interfac/facvt.ini"
# Word (the stand-in stubs/Microsoft.Office.Interop.Word) as an install registers it: App Paths\winword.exe
# names its file, whose file version (11) is the Word version the invoicing program's letters ask for.
word="$(dirname "$here")/stubs/Microsoft.Office.Interop.Word/bin/Debug/net48/Microsoft.Office.Interop.Word.dll"
csharp -e "var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\Microsoft\Windows\CurrentVersion\App Paths\winword.exe\");
k.SetValue(\"\", \"$word\"); k.Close();"
# The control of sales' exchange drive (GBasic.ini [ControlSale] Drive, where GAdmin sends and receives
# the cash desks' ZIP files): this machine's stand-in for it, this folder's Exchange/.
mkdir -p "$here/Exchange"
sed -i "s|^Drive=.*|Drive=$here/Exchange/|" "$here/INI/GBasic.ini"
# The lines register.sh writes with this folder's path are this machine's: git keeps them out of its status.
git -C "$here" update-index --skip-worktree INI/GBasic.ini specific/interfac/facvt.ini specific/interfac/regvt.ini 2>/dev/null || true
