#!/bin/bash
# Stand-in for the shop's Microsoft SQL Server: starts PostgreSQL (Debian's package), makes sure the
# role sa (password sa) and its database "detail" exist, builds and starts the SQL Server stand-in
# (stubs/SqlServer) on 127.0.0.1:${SQLSERVER_PORT:-14330} in the background, then loads
# stubs/SqlServer/schema.sql and src/extZalriNo.sql through it. Safe to run again.
# Pid and log: ${SQLSERVER_RUN:-/tmp/sqlserver-standin}/sqlserver.{pid,log}.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$here")
run=${SQLSERVER_RUN:-/tmp/sqlserver-standin}
port=${SQLSERVER_PORT:-14330}
db=${SQLSERVER_DB:-detail}
mkdir -p "$run"

# PostgreSQL: the cluster that the package made (made here if missing), started if down.
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_lsclusters -h | grep -q "^$ver  *main " || pg_createcluster "$ver" main >/dev/null
pg_ctlcluster "$ver" main start 2>/dev/null || true
pgport=$(pg_lsclusters -h | awk -v v="$ver" '$1 == v && $2 == "main" {print $3}')
for _ in $(seq 60); do pg_isready -q -h 127.0.0.1 -p "$pgport" && break; sleep 0.5; done
pg() ( cd / && runuser -u postgres -- psql -X -q -p "$pgport" -v ON_ERROR_STOP=1 -tA "$@" )
[ "$(pg -c "SELECT 1 FROM pg_roles WHERE rolname = 'sa'")" = 1 ] || pg -c "CREATE ROLE sa LOGIN PASSWORD 'sa'"
[ "$(pg -c "SELECT 1 FROM pg_database WHERE datname = '$db'")" = 1 ] || pg -c "CREATE DATABASE $db OWNER sa"
export SQLSERVER_PG="Host=127.0.0.1;Port=$pgport;Database=$db;Username=sa;Password=sa"

# The stand-in: built when missing or older than its sources (a running older one is stopped).
proj=$here/SqlServer
dll=$proj/bin/Debug/net10.0/SqlServer.dll
up() { (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; }
if [ ! -f "$dll" ] || [ -n "$(find "$proj" -maxdepth 1 \( -name '*.vb' -o -name '*.vbproj' \) -newer "$dll")" ]; then
    flock /tmp/build.lock dotnet build "$proj/SqlServer.vbproj" -nologo -v q
    if [ -f "$run/sqlserver.pid" ] && kill -0 "$(cat "$run/sqlserver.pid")" 2>/dev/null; then
        kill "$(cat "$run/sqlserver.pid")"
        for _ in $(seq 20); do up || break; sleep 0.25; done
    fi
fi
if ! up; then
    nohup dotnet "$dll" --port "$port" >"$run/sqlserver.log" 2>&1 &
    echo $! >"$run/sqlserver.pid"
    for _ in $(seq 60); do up && break; sleep 0.5; done
    up || { echo "start-db: the SQL Server stand-in did not start (see $run/sqlserver.log)" >&2; exit 1; }
fi

dotnet "$dll" --load "$proj/schema.sql" --load "$root/src/extZalriNo.sql"
echo "start-db: SQL Server stand-in on 127.0.0.1:$port (database detail on PostgreSQL port $pgport)"
