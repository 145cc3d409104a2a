#!/usr/bin/env bash
# Starts a PostgreSQL cluster of its own on this machine only (127.0.0.1, port 54380, as the
# postgres user), installing Debian's PostgreSQL when it is missing, then creates the database
# crcadpes and loads db/schema.sql into it. Each run starts from an empty cluster.
# Stop it with: su postgres -c "$(ls -d /usr/lib/postgresql/*/bin | tail -1)/pg_ctl -D /tmp/crcadpes80-pg stop"
set -euo pipefail
export LC_ALL=C.UTF-8   # the cluster takes no locale of the caller's, such as pt_BR, that may not be installed
cd "$(dirname "$0")"
if ! ls /usr/lib/postgresql/*/bin/initdb >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y postgresql
fi
PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
PGDATA=/tmp/crcadpes80-pg
PGPORT=54380
if [ -f "$PGDATA/postmaster.pid" ]; then
    su postgres -c "$PGBIN/pg_ctl -D $PGDATA -m fast -w stop" || true
fi
rm -rf "$PGDATA"
install -d -o postgres -g postgres "$PGDATA"
su postgres -c "$PGBIN/initdb -D $PGDATA -U postgres --auth=trust -E UTF8" >/dev/null
su postgres -c "$PGBIN/pg_ctl -D $PGDATA -l $PGDATA/server.log -w -o '-p $PGPORT -k /tmp -c listen_addresses=127.0.0.1' start" >/dev/null
psql -h 127.0.0.1 -p "$PGPORT" -U postgres -q -c "CREATE DATABASE crcadpes"
psql -h 127.0.0.1 -p "$PGPORT" -U postgres -d crcadpes -q -v ON_ERROR_STOP=1 -f schema.sql
echo "PostgreSQL is up: CRCADPES_CONNSTR=\"Host=127.0.0.1;Port=$PGPORT;Username=postgres;Database=crcadpes\""
