#!/usr/bin/env bash
# Starts TORMEVEL as its users reach it: the SQL Server stand-in (schema and seed data loaded on
# its first start), the web application under mono-fastcgi-server4 and nginx on 127.0.0.1.
# Settings (environment): TORMEVEL_PORT web port (default 8080), TORMEVEL_FASTCGI_PORT (9000),
# TORMEVEL_HOST_DIR run folder (/tmp/tormevel-host); the SQLSTANDIN_* settings of
# stubs/sqlserver/start.sh (web.config expects its default port, 1433).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/../.." && pwd)
dir=${TORMEVEL_HOST_DIR:-/tmp/tormevel-host}
port=${TORMEVEL_PORT:-8080}
fastcgi=${TORMEVEL_FASTCGI_PORT:-9000}
mkdir -p "$dir"

load=""
[ -d "${SQLSTANDIN_DIR:-/tmp/tormevel-sqlserver}/data/tormevel" ] || load="--load"
bash "$root/stubs/sqlserver/start.sh" $load
dotnet build "$root/001_TORMEVEL/src/TORMEVEL.vbproj" -nologo -v q > "$dir/build.log" 2>&1 || { cat "$dir/build.log"; exit 1; }

bash "$here/stop.sh" --web-only
fastcgi-mono-server4 --applications=/:"$root/001_TORMEVEL/src",/TORMEVEL:"$root/001_TORMEVEL/src" --socket=tcp:127.0.0.1:"$fastcgi" \
  > "$dir/fastcgi.log" 2>&1 &
echo $! > "$dir/fastcgi.pid"
sed -e "s|@DIR@|$dir|g" -e "s|@PORT@|$port|" -e "s|@FASTCGI@|$fastcgi|" -e "s|@ROOT@|$root/001_TORMEVEL/src|" \
  "$here/nginx.conf" > "$dir/nginx.conf"
nginx -c "$dir/nginx.conf" -p "$dir" -e "$dir/nginx-error.log"
# Started once the application answers its login page.
for _ in $(seq 1 240); do
  [ "$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$port/frmLogin.aspx")" = 200 ] && { echo "TORMEVEL is on http://127.0.0.1:$port/"; exit 0; }
  sleep 0.5
done
echo "TORMEVEL did not answer; see $dir/fastcgi.log" >&2
exit 1
