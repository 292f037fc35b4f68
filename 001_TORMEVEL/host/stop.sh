#!/usr/bin/env bash
# Stops what start.sh started: nginx, the FastCGI server and (unless --web-only) the stand-in.
here=$(cd "$(dirname "$0")" && pwd)
dir=${TORMEVEL_HOST_DIR:-/tmp/tormevel-host}
# Each is waited for until it has ended, so a start right after finds its port free.
for f in "$dir/nginx.pid" "$dir/fastcgi.pid"; do
  pid=$(cat "$f" 2> /dev/null) && kill "$pid" 2> /dev/null && while kill -0 "$pid" 2> /dev/null; do sleep 0.2; done
done
rm -f "$dir/nginx.pid" "$dir/fastcgi.pid"
[ "${1:-}" = "--web-only" ] || bash "$here/../../stubs/sqlserver/stop.sh"
exit 0
