#!/bin/bash
# Stand-in for the voice-mail server's directory database: starts it (run as root; safe to run
# again, and each run reloads the sample data).
#
#   - registers the ODBC driver name "IBM INFORMIX ODBC DRIVER" for Debian's psqlodbcw.so;
#   - runs a PostgreSQL server as user postgres from its own data folder on 127.0.0.1:5433;
#   - recreates the database UnityDirDb from UnityDirDb.sql and the login role dbadmin / Unity2024;
#   - builds and starts the SQL front (SqlFront, under mono) on 127.0.0.2:5432.
#
# The program's connection string names a server host that does not resolve here, and psqlodbc
# always uses port 5432, so start the program with  PGHOSTADDR=127.0.0.2  in its environment.
# Needs the Debian packages postgresql, unixodbc, odbc-postgresql, mono-complete and the .NET SDK.
set -euo pipefail

HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
PG_BIN=/usr/lib/postgresql/15/bin
RUN_DIR=/var/tmp/unitydirdb
DATA_DIR=$RUN_DIR/data
PG_ADDRESS=127.0.0.1
PG_PORT=5433
FRONT_ADDRESS=127.0.0.2
FRONT_PORT=5432
LOGIN_ROLE=dbadmin
LOGIN_PASSWORD=Unity2024
DRIVER_NAME="IBM INFORMIX ODBC DRIVER"
FRONT_EXE=$HERE/SqlFront/bin/Debug/SqlFront.exe

as_postgres() { runuser -u postgres -- "$@"; }
psql_admin() { as_postgres "$PG_BIN/psql" -X -q -v ON_ERROR_STOP=1 -h "$RUN_DIR" -p "$PG_PORT" -U postgres "$@"; }
front_answers() {
    PGPASSWORD="$LOGIN_PASSWORD" PGCONNECT_TIMEOUT=3 "$PG_BIN/psql" -X -q -t -h "$FRONT_ADDRESS" -p "$FRONT_PORT" \
        -U "$LOGIN_ROLE" -d UnityDirDb -c "SELECT 1" >/dev/null 2>&1
}

# 1. The ODBC driver name the program asks for, pointing at psqlodbc.
if ! odbcinst -q -d -n "$DRIVER_NAME" >/dev/null 2>&1; then
    DRIVER_SO=$(find /usr/lib -name psqlodbcw.so | head -n 1)
    [ -n "$DRIVER_SO" ] || { echo "psqlodbcw.so not found (install odbc-postgresql)" >&2; exit 1; }
    TEMPLATE=$(mktemp)
    printf '[%s]\nDescription=PostgreSQL ODBC driver under the name the program uses\nDriver=%s\n' \
        "$DRIVER_NAME" "$DRIVER_SO" > "$TEMPLATE"
    odbcinst -i -d -f "$TEMPLATE" >/dev/null
    rm -f "$TEMPLATE"
fi

# 2. PostgreSQL, from its own data folder.
mkdir -p "$RUN_DIR"
chown postgres:postgres "$RUN_DIR"
cd "$RUN_DIR"
if [ ! -s "$DATA_DIR/PG_VERSION" ]; then
    as_postgres "$PG_BIN/initdb" -D "$DATA_DIR" -U postgres -E UTF8 --locale=C.UTF-8 \
        --auth-local=peer --auth-host=scram-sha-256 >/dev/null
fi
if ! as_postgres "$PG_BIN/pg_ctl" -D "$DATA_DIR" status >/dev/null 2>&1; then
    as_postgres "$PG_BIN/pg_ctl" -D "$DATA_DIR" -l "$RUN_DIR/postgresql.log" -w -t 60 \
        -o "-c listen_addresses=$PG_ADDRESS -p $PG_PORT -c unix_socket_directories=$RUN_DIR" start >/dev/null
fi

# 3. The login role and a fresh database with the sample data.
psql_admin -d postgres -v role="$LOGIN_ROLE" -v password="$LOGIN_PASSWORD" <<'SQL'
SET client_min_messages = warning;
SELECT format('CREATE ROLE %I LOGIN', :'role') WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = :'role') \gexec
ALTER ROLE :"role" WITH LOGIN PASSWORD :'password';
DROP DATABASE IF EXISTS "UnityDirDb" WITH (FORCE);
CREATE DATABASE "UnityDirDb";
SQL
psql_admin -d UnityDirDb -v login_role="$LOGIN_ROLE" < "$HERE/UnityDirDb.sql"

# 4. The SQL front: built when missing or older than its source, started when not answering.
if [ ! -f "$FRONT_EXE" ] || [ "$HERE/SqlFront/SqlFront.vb" -nt "$FRONT_EXE" ]; then
    (cd "$HERE/SqlFront" && dotnet build -nologo -v q > "$RUN_DIR/sqlfront-build.log" 2>&1) \
        || { cat "$RUN_DIR/sqlfront-build.log" >&2; exit 1; }
    # A front started earlier from an older build is replaced.
    if [ -s "$RUN_DIR/sqlfront.pid" ] && kill "$(cat "$RUN_DIR/sqlfront.pid")" 2>/dev/null; then
        sleep 1
    fi
fi
if ! front_answers; then
    setsid nohup mono "$FRONT_EXE" "$FRONT_ADDRESS" "$FRONT_PORT" "$PG_ADDRESS" "$PG_PORT" \
        >> "$RUN_DIR/sqlfront.log" 2>&1 < /dev/null &
    echo $! > "$RUN_DIR/sqlfront.pid"
    for _ in $(seq 1 60); do
        front_answers && break
        sleep 0.5
    done
    front_answers || { echo "The SQL front does not answer on $FRONT_ADDRESS:$FRONT_PORT; see $RUN_DIR/sqlfront.log" >&2; exit 1; }
fi

echo "Directory database stand-in is up: set PGHOSTADDR=$FRONT_ADDRESS (login $LOGIN_ROLE / $LOGIN_PASSWORD)."
