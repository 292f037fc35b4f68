#!/usr/bin/env bash
# Stops what start.sh started: nginx, the FastCGI server and (unless --web-only) the stand-in.
here=$(cd "$(dirname "$0")" && pwd)
dir=${TORMEVEL_HOST_DIR:-/tmp/tormevel-host}
[ -f "$dir/nginx.pid" ] && kill "$(cat "$dir/nginx.pid")" 2> /dev/null
[ -f "$dir/fastcgi.pid" ] && kill "$(cat "$dir/fastcgi.pid")" 2> /dev/null
rm -f "$dir/nginx.pid" "$dir/fastcgi.pid"
[ "${1:-}" = "--web-only" ] || bash "$here/../../stubs/sqlserver/stop.sh"
exit 0
