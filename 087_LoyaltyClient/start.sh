#!/usr/bin/env bash
# Starts the loyalty web service (087_LoyaltyClient) on 127.0.0.1: Mono's ASP.NET server
# (fastcgi-mono-server4) runs the web application src/ (web.config, Global.asax,
# loyaltyclient.asmx, the build's bin/), behind nginx, which takes the HTTP requests:
#   http://127.0.0.1:${LOYALTY_PORT:-8087}/loyaltyclient.asmx
# Does nothing when the service already answers there. `start.sh stop` stops what it started.
# Needs the build (dotnet build 087_LoyaltyClient/src), the database stand-in
# (stubs/sqlserver/start.sh) and the suite's folders (data/register.sh).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${LOYALTY_PORT:-8087}
fcgi=${LOYALTY_FASTCGI_PORT:-9087}
run=${LOYALTY_RUN:-/tmp/loyaltyclient-$port}
url="http://127.0.0.1:$port/loyaltyclient.asmx"

if [ "${1:-}" = stop ]; then
  for p in nginx fastcgi; do
    [ -f "$run/$p.pid" ] && kill "$(cat "$run/$p.pid")" 2>/dev/null || true
    rm -f "$run/$p.pid"
  done
  exit 0
fi
curl -sf -o /dev/null "$url?wsdl" && { echo "loyalty service already answers: $url"; exit 0; }

mkdir -p "$run"
cat > "$run/nginx.conf" <<CONF
daemon off;
worker_processes 1;
pid $run/nginx.run.pid;
error_log $run/nginx.log;
events { worker_connections 64; }
http {
  access_log off;
  client_body_temp_path $run/body; fastcgi_temp_path $run/fastcgi; proxy_temp_path $run/proxy;
  uwsgi_temp_path $run/uwsgi; scgi_temp_path $run/scgi;
  server {
    listen 127.0.0.1:$port;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME $here/src\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$fcgi;
    }
  }
}
CONF
# The application runs in src/ (its web.config names its log folder from there).
cd "$here/src"
MONO_IOMAP=all setsid fastcgi-mono-server4 /applications=/:"$here/src" /socket=tcp:127.0.0.1:$fcgi \
  > "$run/fastcgi.log" 2>&1 < /dev/null & echo $! > "$run/fastcgi.pid"
setsid nginx -c "$run/nginx.conf" > "$run/nginx.out" 2>&1 < /dev/null & echo $! > "$run/nginx.pid"
for _ in $(seq 1 120); do
  curl -sf -o /dev/null "$url?wsdl" && { echo "loyalty service answers: $url"; exit 0; }
  sleep 1
done
echo "loyalty service did not start (see $run)" >&2
exit 1
