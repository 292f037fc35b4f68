#!/usr/bin/env bash
# Starts the stand-in for SQL Server: MariaDB (sql_mode=MSSQL) on a private data folder, and in
# front of it the TDS stand-in (SqlServerStandIn) on a loopback port.
#   start.sh [--load]   --load drops and recreates the database from 001_TORMEVEL/database/*.sql
# Settings (environment):
#   SQLSTANDIN_DIR       data folder, sockets, logs and pid files (default /tmp/tormevel-sqlserver)
#   SQLSTANDIN_PORT      TDS port on 127.0.0.1 (default 1433)
#   SQLSTANDIN_DATABASE  the database the connection string names (default TORMEVEL)
#   SQLSTANDIN_USER      SQL login the connection string names (default sa)
#   SQLSTANDIN_PASSWORD  its password (default TormevelSa1)
# The same MariaDB holds the Oracle-mode database of the ODP.NET stand-in (stubs/Oracle.DataAccess):
#   ORACLESTANDIN_DATABASE  its name, the TNS name a connection gives (default K1ORA)
#   ORACLESTANDIN_USER      its Oracle user (default K1: Oracle keeps user names in capitals)
#   ORACLESTANDIN_PASSWORD  its password (default K1Oracle1)
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/../.." && pwd)
dir=${SQLSTANDIN_DIR:-/tmp/tormevel-sqlserver}
port=${SQLSTANDIN_PORT:-1433}
database=${SQLSTANDIN_DATABASE:-TORMEVEL}
user=${SQLSTANDIN_USER:-sa}
password=${SQLSTANDIN_PASSWORD:-TormevelSa1}
ora_database=${ORACLESTANDIN_DATABASE:-K1ORA}
ora_user=${ORACLESTANDIN_USER:-K1}
ora_password=${ORACLESTANDIN_PASSWORD:-K1Oracle1}
sock="$dir/mariadb.sock"
mkdir -p "$dir"

if [ ! -d "$dir/data/mysql" ]; then
  mariadb-install-db --no-defaults --user="$(id -un)" --datadir="$dir/data" --skip-test-db --lower-case-table-names=1 > "$dir/install.log" 2>&1
fi
if ! mariadb-admin --no-defaults --socket="$sock" -u root ping > /dev/null 2>&1; then
  mariadbd --no-defaults --user="$(id -un)" --datadir="$dir/data" --socket="$sock" --skip-networking \
    --pid-file="$dir/mariadb.pid" --log-error="$dir/mariadb.log" --sql-mode=MSSQL \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci --lower-case-table-names=1 &
  for _ in $(seq 1 60); do
    mariadb-admin --no-defaults --socket="$sock" -u root ping > /dev/null 2>&1 && break
    sleep 0.5
  done
fi
sql() { mariadb --no-defaults --socket="$sock" -u root "$@"; }
if [ "${1:-}" = "--load" ]; then
  sql -e "DROP DATABASE IF EXISTS \`$database\`; DROP DATABASE IF EXISTS \`$ora_database\`"
fi
sql -e "CREATE DATABASE IF NOT EXISTS \`$database\`;
  CREATE USER IF NOT EXISTS '$user'@'localhost' IDENTIFIED BY '$password';
  GRANT ALL ON *.* TO '$user'@'localhost';
  CREATE DATABASE IF NOT EXISTS \`$ora_database\`;
  CREATE USER IF NOT EXISTS '$ora_user'@'localhost' IDENTIFIED BY '$ora_password';
  GRANT ALL ON \`$ora_database\`.* TO '$ora_user'@'localhost';"
if [ "${1:-}" = "--load" ]; then
  for f in "$root"/001_TORMEVEL/database/*.sql; do
    [ -e "$f" ] || continue
    sql "$database" < "$f"
  done
  for f in "$root"/001_TORMEVEL/database/oracle/*.sql; do
    [ -e "$f" ] || continue
    sql "$ora_database" < "$f"
  done
fi

if [ -f "$dir/standin.pid" ] && kill -0 "$(cat "$dir/standin.pid")" 2> /dev/null; then
  kill "$(cat "$dir/standin.pid")"
  while kill -0 "$(cat "$dir/standin.pid")" 2> /dev/null; do sleep 0.2; done
fi
dotnet build "$here/SqlServerStandIn.vbproj" -nologo -v q > "$dir/build.log" 2>&1 || { cat "$dir/build.log"; exit 1; }
dotnet "$here/bin/Debug/net10.0/SqlServerStandIn.dll" --port "$port" --socket "$sock" --database "$database" \
  > "$dir/standin.log" 2>&1 &
echo $! > "$dir/standin.pid"
for _ in $(seq 1 60); do
  (echo > "/dev/tcp/127.0.0.1/$port") 2> /dev/null && exit 0
  sleep 0.5
done
echo "the stand-in did not start; see $dir/standin.log" >&2
exit 1
