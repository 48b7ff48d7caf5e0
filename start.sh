#!/bin/sh
# Builds Computer Reporter and serves it on http://127.0.0.1:PORT/ (default 8080) until Ctrl-C:
#   ./start.sh [PORT]
# SITE names another site folder to serve (one that holds web.config, bin/, Images/ and App_Data/).
set -e
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-${PORT:-8080}}
site=${SITE:-$here/site}

dotnet build "$here/001_ASP/src/App.vbproj" -nologo -v q
dotnet build "$here/002_ASP/src/App.vbproj" -nologo -v q
if [ ! -f "$site/App_Data/ComputerReporter.mdb" ]; then
    sqlite3 "$site/App_Data/ComputerReporter.mdb" < "$here/site/App_Data/ComputerReporter.sql"
fi

run=$(mktemp -d)
chmod 755 "$run"
sed -e "s|@PORT@|$port|" -e "s|@SITE@|$site|" -e "s|@SOCKET@|$run/mono.sock|" "$here/host/nginx.conf" > "$run/nginx.conf"
(umask 0; exec fastcgi-mono-server4 /applications=/:"$site" /socket=unix:"$run/mono.sock") &
mono=$!
nginx -p "$run" -c "$run/nginx.conf" -g 'daemon off;' &
web=$!
trap 'kill $mono $web 2>/dev/null; wait; rm -rf "$run"; exit 0' INT TERM
echo "Computer Reporter: http://127.0.0.1:$port/"
wait
