#!/usr/bin/env bash
# Starts the DTA back office's stand-in (dta.py) on 127.0.0.1:${DTA_PORT:-8094} unless it already answers there.
cd "$(dirname "$0")"
port=${DTA_PORT:-8094}
if ! python3 -c "import socket,sys; socket.create_connection(('127.0.0.1', $port), 1)" 2>/dev/null; then
  setsid python3 dta.py "$port" >/dev/null 2>&1 < /dev/null &
  for _ in 1 2 3 4 5 6 7 8 9 10; do
    python3 -c "import socket; socket.create_connection(('127.0.0.1', $port), 1)" 2>/dev/null && break
    sleep 0.3
  done
fi
