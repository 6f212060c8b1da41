#!/usr/bin/env bash
# Starts the HS2 server's stand-in (hs2.py) on 127.0.0.1:${HS2_PORT:-5200} unless it already answers
# there. Its HTTPS certificate (for 127.0.0.1) is made once in ${HS2_CERT_DIR:-/var/tmp/hs2} and added
# to Mono's trusted certificates (cert-sync; run as root), so that the suite's programs trust it.
cd "$(dirname "$0")"
port=${HS2_PORT:-5200}
certs=${HS2_CERT_DIR:-/var/tmp/hs2}
if [ ! -f "$certs/hs2.crt" ]; then
  mkdir -p "$certs"
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj /CN=127.0.0.1 -addext subjectAltName=IP:127.0.0.1 \
    -keyout "$certs/hs2.key" -out "$certs/hs2.crt" >/dev/null 2>&1
  cert-sync --quiet "$certs/hs2.crt"
fi
if ! python3 -c "import socket; socket.create_connection(('127.0.0.1', $port), 1)" 2>/dev/null; then
  setsid python3 hs2.py "$port" "$certs/hs2.crt" "$certs/hs2.key" >/dev/null 2>&1 < /dev/null &
  for _ in 1 2 3 4 5 6 7 8 9 10; do
    python3 -c "import socket; socket.create_connection(('127.0.0.1', $port), 1)" 2>/dev/null && break
    sleep 0.3
  done
fi
