#!/bin/bash
# Starts PostgreSQL 15 on 127.0.0.1:54329 (database videoanalysis, login sa / StandIn1) with JalnoTra's
# and then CalmeTia's db/*.sql loaded (CalmeTia's sample rows go into JalnoTra's tables), then the SQL
# Server stand-in on 127.0.0.1:14330 in the background.
# Safe to run again: what already runs is kept; the database is made anew (and the stand-in
# restarted) only when the .sql files changed.
# Usage: bash stubs/SqlServerStandIn/start.sh [data dir, default /tmp/videoanalysis-pg]
set -e
cd "$(dirname "$0")/../.."
data=${1:-/tmp/videoanalysis-pg}
bin=/usr/lib/postgresql/15/bin
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
sql() { psql -h /tmp -p 54329 -U "$@" -v ON_ERROR_STOP=1 -q -X; }

if ! $bin/pg_isready -h 127.0.0.1 -p 54329 -q; then
	if [ ! -f "$data/PG_VERSION" ]; then
		mkdir -p "$data"
		[ "$(id -u)" = 0 ] && chown postgres "$data"
		as_pg $bin/initdb -D "$data" -U postgres -A trust --auth-host=scram-sha-256 >/dev/null
	fi
	as_pg $bin/pg_ctl -D "$data" -l "$data/postgres.log" -w -o "-p 54329 -k /tmp -c listen_addresses=127.0.0.1" start >/dev/null
fi

files=$(ls -1 JalnoTra/db/*.sql 2>/dev/null; ls -1 CalmeTia/db/*.sql 2>/dev/null)
sum=$(cat $files /dev/null | md5sum | cut -c1-32)
if [ "$(cat "$data/schema.md5" 2>/dev/null)" != "$sum" ]; then
	PGOPTIONS=-cclient_min_messages=warning sql postgres -d postgres <<'SQL'
SELECT 'CREATE ROLE sa LOGIN' WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'sa') \gexec
ALTER ROLE sa PASSWORD 'StandIn1';
DROP DATABASE IF EXISTS videoanalysis WITH (FORCE);
CREATE DATABASE videoanalysis OWNER sa;
SQL
	for f in $files; do sql sa -d videoanalysis -f "$f"; done
	echo "$sum" > "$data/schema.md5"
	# A stand-in still holding sessions on the dropped database is restarted.
	[ -f "$data/standin.pid" ] && kill "$(cat "$data/standin.pid")" 2>/dev/null && sleep 0.5
fi

if ! (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; then
	exe=stubs/SqlServerStandIn/bin/Debug/net48/SqlServerStandIn.exe
	[ -f $exe ] || dotnet build stubs/SqlServerStandIn/SqlServerStandIn.csproj -v q >/dev/null
	nohup mono $exe --port 14330 --pg "Host=127.0.0.1;Port=54329;Database=videoanalysis" >"$data/standin.log" 2>&1 &
	echo $! > "$data/standin.pid"
	for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 0.2; done
	(exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null || { cat "$data/standin.log"; exit 1; }
fi
echo "SQL Server stand-in: Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"
