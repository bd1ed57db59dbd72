#!/bin/bash
# Stand-in for the suite's Oracle database server: starts a PostgreSQL 15 cluster of its own
# (folder $SK5104_PGDATA, default /tmp/sk5104-pg) on 127.0.0.1:54329, run as user postgres, with
# role/password sk5104 and database sk5104 holding src/DB/schema.sql and src/DB/data.sql.
# Idempotent: when the cluster is already up it just returns 0. A default cluster that the
# Debian package may have started on 5432 is left alone.
set -e
PGBIN=/usr/lib/postgresql/15/bin
PGDATA=${SK5104_PGDATA:-/tmp/sk5104-pg}
PORT=54329
DBDIR=$(cd "$(dirname "$0")/../src/DB" && pwd)

as_pg() {
    if [ "$(id -un)" = postgres ]; then "$@"
    elif [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"
    else sudo -n -u postgres "$@"; fi
}

if [ -f "$PGDATA/PG_VERSION" ] && as_pg "$PGBIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
    exit 0
fi

if [ ! -f "$PGDATA/PG_VERSION" ]; then
    mkdir -p "$PGDATA"
    chown postgres:postgres "$PGDATA" 2>/dev/null || true
    chmod 700 "$PGDATA"
    as_pg "$PGBIN/initdb" -D "$PGDATA" -U postgres -E UTF8 --locale=C \
        --auth-local=trust --auth-host=scram-sha-256 >/dev/null
    cat <<EOF | as_pg tee -a "$PGDATA/postgresql.conf" >/dev/null
listen_addresses = '127.0.0.1'
port = $PORT
unix_socket_directories = '$PGDATA'
EOF
fi

as_pg "$PGBIN/pg_ctl" -D "$PGDATA" -l "$PGDATA/server.log" -w start >/dev/null

PSQL=("$PGBIN/psql" -h "$PGDATA" -p $PORT -v ON_ERROR_STOP=1 -q -X)
if [ -z "$(as_pg "${PSQL[@]}" -U postgres -d postgres -tAc "SELECT 1 FROM pg_roles WHERE rolname = 'sk5104'")" ]; then
    as_pg "${PSQL[@]}" -U postgres -d postgres -c "CREATE ROLE sk5104 LOGIN PASSWORD 'sk5104'"
fi
if [ -z "$(as_pg "${PSQL[@]}" -U postgres -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname = 'sk5104'")" ]; then
    as_pg "${PSQL[@]}" -U postgres -d postgres -c "CREATE DATABASE sk5104 OWNER sk5104 ENCODING 'UTF8' TEMPLATE template0"
fi
as_pg "${PSQL[@]}" -U sk5104 -d sk5104 -c "SET client_min_messages = warning" -f - < "$DBDIR/schema.sql"
as_pg "${PSQL[@]}" -U sk5104 -d sk5104 -f - < "$DBDIR/data.sql"
