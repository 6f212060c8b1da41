#!/usr/bin/env bash
# Builds Enterprise.sln and runs its tests under Mono, on the display and database that setup.sh starts.
set -euo pipefail
cd "$(dirname "$0")"
export DISPLAY=${DISPLAY:-:99} MONO_IOMAP=all LD_PRELOAD=$PWD/stubs/serial/libptymodem.so
dotnet build Enterprise.sln
# One test project at a time: their forms share the display.
dotnet test Enterprise.sln --no-build -m:1
