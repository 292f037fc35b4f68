#!/usr/bin/env bash
# Stops the SQL Server stand-in and its MariaDB started by start.sh (same SQLSTANDIN_DIR).
dir=${SQLSTANDIN_DIR:-/tmp/tormevel-sqlserver}
pid=$(cat "$dir/standin.pid" 2> /dev/null) && kill "$pid" 2> /dev/null && while kill -0 "$pid" 2> /dev/null; do sleep 0.2; done
mariadb-admin --no-defaults --socket="$dir/mariadb.sock" -u root shutdown 2> /dev/null
rm -f "$dir/standin.pid"
exit 0
