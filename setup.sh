#!/usr/bin/env bash
# Installs what the suite needs to build, run and test on Debian (run as root), then starts the
# display (Xvfb with a window manager) and the database stand-in.
set -euo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive
apt-get update -qq
apt-get install -y -qq mono-complete xvfb openbox postgresql unixodbc odbc-postgresql socat gcc libsqlite3-0 sqlite3 libsqliteodbc python3 openssl mono-fastcgi-server4 nginx-light xdotool cups printer-driver-cups-pdf ghostscript fontconfig fonts-wine >/dev/null
# The windows' designers name Tahoma: Wine's metric-compatible one, else labels sized for it draw empty.
mkdir -p /usr/local/share/fonts && ln -sfn /usr/share/wine/fonts /usr/local/share/fonts/wine && fc-cache -f
gcc -shared -fPIC -O2 -o stubs/serial/libptymodem.so stubs/serial/ptymodem.c -ldl
# Windows' notepad, which the programs start to show a log: its stand-in (stubs/notepad), where Shell finds it.
ln -sfn "$PWD/stubs/notepad/notepad" /usr/local/bin/notepad
if ! pgrep -x Xvfb >/dev/null; then
  Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  sleep 2
fi
pgrep -x openbox >/dev/null || (DISPLAY=:99 openbox >/dev/null 2>&1 &)
stubs/sqlserver/start.sh
stubs/geonames/start.sh
stubs/hs2/start.sh
stubs/dta/start.sh
# The Windows printer driver (070) prints to CUPS's PDF printer.
pgrep -x cupsd >/dev/null || cupsd
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
data/register.sh
stubs/DAO/make-mdb.sh "$PWD/data" "$PWD/data"
# This machine's site, as the installer's first install (G7Version -installdef) makes it: the local
# settings, the local databases and the administration folder copied from their models (a site's own
# files are kept), the administration database's season running from today for a year.
for m in MODELLOCALINI:LocalIni ModelLocalDB:LOCALDB ModelAdmin:Admin; do
  mkdir -p "data/${m#*:}" && cp -rn "data/${m%%:*}/." "data/${m#*:}/"
done
sqlite3 data/Admin/GAdmin.mdb "UPDATE Season SET StartDate=date('now') || ' 00:00:00', EndDate=date('now', '+1 year') || ' 00:00:00' WHERE StartDate IS NULL"
