#!/bin/bash
# Installs what is missing, starts MariaDB, loads schema.sql, builds src/ and serves it with
# fastcgi-mono-server4 behind nginx on 127.0.0.1:8080, then prints the page's address.
set -e
cd "$(dirname "$0")"
missing=$(for p in mono-complete mono-fastcgi-server4 nginx-light mariadb-server; do dpkg -s $p >/dev/null 2>&1 || echo $p; done)
if [ -n "$missing" ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing
fi
service mariadb start
mysql < schema.sql
dotnet build src/App.vbproj
mkdir -p .run
pkill -f fastcgi-mono-server4 || true
pkill -f "nginx -p .* -c nginx.conf" && sleep 1 || true
MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 > .run/fastcgi.log 2>&1 &
nginx -p "$PWD/" -c nginx.conf
page=http://127.0.0.1:8080/summaryprefinishdocument.aspx
for i in $(seq 120); do curl -sf -o /dev/null -m 60 $page && break; sleep 1; done
echo "$page?DocumentShopID=1&DocumentID=1&load=4&LangID=1&StaffID=2&StaffRoleID=2&InvenID=1"
