#!/usr/bin/env bash
# STAND-IN for SQL Server, for the tests and the example only. Starts a throw-away PostgreSQL
# cluster and the rewriting proxy (SqlServerStub.vb) in front of it on loopback ports, creates
# the company database, loads src/company.sql through the proxy and prints the ODBC connection
# string. Run as root after `dotnet build All.slnx`. Settings: SQLSTUB_PORT (the proxy, 14330)
# and SQLSTUB_PG_PORT (PostgreSQL, 54330).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${SQLSTUB_PORT:-14330}
pgport=${SQLSTUB_PG_PORT:-54330}
data=$(mktemp -d)
chown postgres "$data"
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
runuser -u postgres -- "$bin/initdb" -A trust -U postgres -D "$data/db" >"$data/initdb.log"
runuser -u postgres -- "$bin/pg_ctl" -D "$data/db" -l "$data/pg.log" -w \
  -o "-p $pgport -k $data -c listen_addresses=127.0.0.1" start >/dev/null
export PGHOST=127.0.0.1 PGUSER=postgres PGSSLMODE=disable PGGSSENCMODE=disable
psql -p "$pgport" -qc "create database company"
# SQL Server's datetime is PostgreSQL's timestamp.
psql -p "$pgport" -d company -qc "create domain datetime as timestamp"
nohup mono "$here/bin/Debug/net48/SqlServerStub.exe" "$port" "$pgport" >"$data/proxy.log" 2>&1 &
for _ in $(seq 50); do (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break; sleep 0.2; done
psql -p "$port" -d company -q -v ON_ERROR_STOP=1 -f "$here/../../src/company.sql"
echo "Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=$port;Database=company;Uid=postgres;SSLmode=disable"
