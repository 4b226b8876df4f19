#!/bin/bash
# SQL Server stand-in: installs PostgreSQL if missing, starts a private cluster on 127.0.0.1 (port
# 54329, as App.config says), loads test-data.sql, then starts the TDS endpoint (port 14330) in
# the background and waits until it answers. stop.sh ends both.
set -e
HERE="$(cd "$(dirname "$0")" && pwd)"
PGPORT=54329
TDSPORT=14330
DATA=/tmp/sqlserver-standin/pg
if ! ls /usr/lib/postgresql/*/bin/initdb >/dev/null 2>&1; then
	apt-get update -q
	DEBIAN_FRONTEND=noninteractive apt-get install -y -q postgresql
fi
BIN="$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)"
"$HERE/stop.sh" >/dev/null 2>&1 || true
rm -rf "$DATA"
mkdir -p "$DATA"
chown -R postgres "$(dirname "$DATA")"
su postgres -c "'$BIN/initdb' -D '$DATA' -A trust -U postgres" >/dev/null
su postgres -c "'$BIN/pg_ctl' -D '$DATA' -l '$DATA/log' -w -o \"-p $PGPORT -k /tmp -c listen_addresses=127.0.0.1\" start" >/dev/null
"$BIN/psql" -q -h 127.0.0.1 -p $PGPORT -U postgres -c "CREATE DATABASE sqlstandin"
"$BIN/psql" -q -h 127.0.0.1 -p $PGPORT -U postgres -d sqlstandin -v ON_ERROR_STOP=1 -f "$HERE/test-data.sql"
# Its own build output, so that a later build of All.sln never overwrites the running program.
dotnet build "$HERE/SqlServer.csproj" -v q -o "$(dirname "$DATA")/bin" >/dev/null
nohup mono "$(dirname "$DATA")/bin/SqlServer.exe" >"$(dirname "$DATA")/standin.log" 2>&1 &
echo $! >"$(dirname "$DATA")/standin.pid"
for i in $(seq 1 100); do
	if (exec 3<>/dev/tcp/127.0.0.1/$TDSPORT) 2>/dev/null; then
		echo "SQL Server stand-in on 127.0.0.1:$TDSPORT, PostgreSQL on 127.0.0.1:$PGPORT"
		exit 0
	fi
	sleep 0.2
done
echo "SQL Server stand-in did not start:" >&2
cat "$(dirname "$DATA")/standin.log" >&2
exit 1
