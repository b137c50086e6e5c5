#!/bin/bash
# Builds the site and serves it at http://127.0.0.1:$PORT (default 8080): fastcgi-mono-server4 on
# 127.0.0.1:$FCGI_PORT (default 9000) behind nginx. Run again to restart; ./start.sh stop stops it.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080} FCGI_PORT=${FCGI_PORT:-9000} SITE=$PWD/src run=$PWD/obj/host
[ -f "$run/nginx.pid" ] && nginx -p "$run/" -c nginx.conf -s stop 2>/dev/null || true
pkill -f "fastcgi-mono-server4.exe /applications=/:$SITE/" || true
[ "$1" = stop ] && exit 0
dotnet build src/App.vbproj -nologo -v q
dotnet build stubs/Login/Login.vbproj -nologo -v q
mkdir -p "$run"
sed "s|@PORT@|$PORT|; s|@FCGI_PORT@|$FCGI_PORT|; s|@SITE@|$SITE|" host/nginx.conf > "$run/nginx.conf"
nohup fastcgi-mono-server4 /applications=/:$SITE/ /socket=tcp:127.0.0.1:$FCGI_PORT > "$run/fastcgi.log" 2>&1 &
nginx -p "$run/" -c nginx.conf
for i in $(seq 60); do curl -s -o /dev/null "http://127.0.0.1:$PORT/Login.aspx" && exit 0; sleep 1; done
echo "site did not answer on port $PORT" >&2; exit 1
