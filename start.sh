#!/usr/bin/env bash
# Starts the program: PostgreSQL and the SQL Server stand-in when they are not running, the database
# when it is new (schema and test ledger), then the window under mono with MONO_IOMAP=all, on
# $DISPLAY or else under Xvfb. It runs from the exe's folder, which holds the C:/temp that the
# program copies its reports to. Given an exe (the tests), it runs that one instead. Run it as root.
set -e
top=$(cd "$(dirname "$0")" && pwd)
[ $# -gt 0 ] || dotnet build "$top/src" -v q --nologo
exe=$(realpath "${1:-$top/src/bin/Debug/net48/BaoCaoTaiChinh.exe}")
pg_lsclusters -h | while read -r version cluster port status rest; do
  [ "$status" = online ] || pg_ctlcluster "$version" "$cluster" start
done
ini() { grep "^$1=" "$top/src/Config.ini" | cut -d= -f2- | tr -d '\r'; }
server=$(ini SERVER) db=$(ini DATABASE) user=$(ini UID) pwd=$(ini PWD)
if ! runuser -u postgres -- psql -lqtA | cut -d'|' -f1 | grep -qx "$db"; then
  runuser -u postgres -- psql -qc "create role $user login password '$pwd'" 2>/dev/null || true
  runuser -u postgres -- createdb -O "$user" "$db"
  runuser -u postgres -- psql -q -d "$db" -v DBNAME="$db" -f "$top/stubs/SqlServer/postgres.sql"
  PGPASSWORD=$pwd psql -q -h localhost -U "$user" -d "$db" -f "$top/src/schema.sql" -f "$top/tests/TestData.sql"
fi
if ! (exec 3<>"/dev/tcp/$server/1433") 2>/dev/null; then
  dotnet build "$top/stubs/SqlServer" -v q --nologo
  nohup dotnet "$top/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" >/tmp/SqlServer.log 2>&1 &
  until (exec 3<>"/dev/tcp/$server/1433") 2>/dev/null; do sleep 0.5; done
fi
cd "$(dirname "$exe")" && mkdir -p C:/temp
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then exec mono "$exe"; else exec xvfb-run -a mono "$exe"; fi
