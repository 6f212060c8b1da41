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
echo "suite folders: $here"
