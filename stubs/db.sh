#!/bin/bash
# Local PostgreSQL for the SQL Server stand-in (test and local use only): initialises a data
# folder (loopback only, trust auth, run as the user postgres, port 5432), starts the server when
# it is not running, then runs DbSetup (Stubs.exe) to create the optima and rozliczenia databases
# when they are missing.
#   stubs/db.sh [--reset] [BIN_DIR]
#   --reset  drops both databases first (fresh sample data)
#   BIN_DIR  folder holding the built Stubs.exe and the .sql files (default src/bin/Debug/net48)
# PGDATA may name the data folder (default .pgdata in the repository, else /tmp/elnetec-pgdata
# when the user postgres can't write there).
set -e
REPO="$(cd "$(dirname "$0")/.." && pwd)"
RESET=0
if [ "$1" = "--reset" ]; then RESET=1; shift; fi
BIN="$(cd "${1:-$REPO/src/bin/Debug/net48}" && pwd)"
PGBIN=/usr/lib/postgresql/15/bin
PORT=5432
DATA="${PGDATA:-$REPO/.pgdata}"
as_pg() { (cd / && runuser -u postgres -- "$@"); }

mkdir -p "$DATA"
chown postgres:postgres "$DATA" 2>/dev/null || true
if ! as_pg test -w "$DATA"; then
    DATA=/tmp/elnetec-pgdata
    mkdir -p "$DATA" && chown postgres:postgres "$DATA"
fi
chmod 700 "$DATA"

if [ ! -f "$DATA/PG_VERSION" ]; then
    as_pg "$PGBIN/initdb" -D "$DATA" -U postgres --auth=trust -E UTF8 --locale=C.UTF-8 >/dev/null
fi

if ! as_pg "$PGBIN/pg_isready" -h 127.0.0.1 -p $PORT -q; then
    if ! as_pg "$PGBIN/pg_ctl" -D "$DATA" status >/dev/null 2>&1; then
        as_pg "$PGBIN/pg_ctl" -D "$DATA" -l "$DATA/server.log" -w \
            -o "-c listen_addresses=127.0.0.1 -p $PORT -k /tmp" start >/dev/null
    fi
    for _ in $(seq 30); do as_pg "$PGBIN/pg_isready" -h 127.0.0.1 -p $PORT -q && break; sleep 1; done
fi

if [ $RESET = 1 ]; then
    for db in optima rozliczenia; do
        as_pg "$PGBIN/psql" -h 127.0.0.1 -p $PORT -U postgres -d postgres -q \
            -c "DROP DATABASE IF EXISTS $db WITH (FORCE)"
    done
fi

cd "$BIN"
mono Stubs.exe "Data Source=127.0.0.1,$PORT;Initial Catalog=optima;User Id=postgres" \
               "Data Source=127.0.0.1,$PORT;Initial Catalog=rozliczenia;User Id=postgres"
