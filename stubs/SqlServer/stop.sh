#!/bin/bash
# SQL Server stand-in: ends the TDS endpoint and the private PostgreSQL cluster that start.sh started.
DIR=/tmp/sqlserver-standin
if [ -f "$DIR/standin.pid" ]; then
	kill "$(cat "$DIR/standin.pid")" 2>/dev/null
	rm -f "$DIR/standin.pid"
fi
if [ -f "$DIR/pg/postmaster.pid" ]; then
	BIN="$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)"
	su postgres -c "'$BIN/pg_ctl' -D '$DIR/pg' -m fast -w stop" >/dev/null
fi
exit 0
