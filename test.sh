#!/usr/bin/env bash
# Builds Enterprise.sln and runs its tests under Mono, on the display and database that setup.sh starts.
set -euo pipefail
cd "$(dirname "$0")"
export DISPLAY=${DISPLAY:-:99} MONO_IOMAP=all LD_PRELOAD=$PWD/stubs/serial/libptymodem.so
dotnet build Enterprise.sln
# One test class a process, one after the other: their forms share the display, and a program's
# windows, caches and settings stay with the process that opened them.
failed=""
for project in tests/VBTests/VBTests.vbproj tests/CSTests/CSTests.csproj; do
  for class in $(dotnet test "$project" --no-build --list-tests | sed -n 's/^    \([A-Za-z0-9_.]*\)\.[A-Za-z0-9_]*$/\1/p' | sort -u); do
    if ! out=$(dotnet test "$project" --no-build --filter "FullyQualifiedName~$class." --blame-hang-timeout 5min 2>&1); then
      failed="$failed $class"
      echo "$out" | tail -80 | sed "s|^|$class (output): |"
    fi
    echo "$out" | grep -E "Passed!|Failed!|^\s+Failed |Error Message" -A7 | sed "s|^|$class: |" || true
  done
done
[ -z "$failed" ] || { echo "failed:$failed"; exit 1; }
