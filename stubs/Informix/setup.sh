#!/usr/bin/env bash
# Sets up the stand-ins for the Informix side of CUEImport on a Debian 12 machine:
#   - builds the stand-in "IBM INFORMIX ODBC DRIVER" (informix_odbc.c, a shim over psqlODBC)
#     and registers it with unixODBC (odbcinst -i -d);
#   - initialises (once) and starts a private PostgreSQL 15 cluster on 127.0.0.1:15432 with
#     password (scram-sha-256) authentication for TCP;
#   - creates the login role cueadmin/cueadmin and (re)creates database "UnityDirDb" from
#     UnityDirDb.sql, so every run starts from the seed data.
#
# Usage (as root):   bash stubs/Informix/setup.sh
# Safe to run again; a re-run rebuilds the driver only if the source changed and reloads the
# database. Needs the Debian packages:
#   unixodbc unixodbc-dev odbc-postgresql postgresql (15) gcc    (mono-complete to run the app)
# Environment overrides: CUEIMPORT_PG_DIR (default /var/tmp/cueimport-pg),
#   CUEIMPORT_PG_PORT (15432), CUEIMPORT_DRIVER_DIR (/usr/local/lib/cueimport-informix-stub).
set -euo pipefail

HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
PGBASE="${CUEIMPORT_PG_DIR:-/var/tmp/cueimport-pg}"
PGDATA_DIR="$PGBASE/data"
PGSOCK_DIR="$PGBASE/run"
PGLOG="$PGBASE/postgresql.log"
PGPORT_NUM="${CUEIMPORT_PG_PORT:-15432}"
PGHOST_ADDR=127.0.0.1
DB_USER=cueadmin
DB_PASS=cueadmin
DB_NAME=UnityDirDb
DRIVER_NAME="IBM INFORMIX ODBC DRIVER"
DRIVER_DIR="${CUEIMPORT_DRIVER_DIR:-/usr/local/lib/cueimport-informix-stub}"
DRIVER_SO="$DRIVER_DIR/libinformix_odbc_stub.so"

die() { echo "setup.sh: $*" >&2; exit 1; }
[ "$(id -u)" -eq 0 ] || die "run as root"

for cmd in gcc odbcinst; do
    command -v "$cmd" >/dev/null || die "'$cmd' not found (install: gcc unixodbc unixodbc-dev odbc-postgresql postgresql)"
done
[ -f /usr/include/sql.h ] || die "/usr/include/sql.h missing (install: unixodbc-dev)"

# ---------------------------------------------------------------- locate psqlODBC (Unicode)
PSQLODBC=""
if command -v dpkg >/dev/null; then
    PSQLODBC="$(dpkg -L odbc-postgresql 2>/dev/null | grep '/psqlodbcw\.so$' | head -n1 || true)"
fi
if [ -z "$PSQLODBC" ] || [ ! -f "$PSQLODBC" ]; then
    d="$(odbcinst -q -d -n "PostgreSQL Unicode" 2>/dev/null | sed -n 's/^Driver[[:space:]]*=[[:space:]]*//p' | head -n1 || true)"
    case "$d" in
        /*) PSQLODBC="$d" ;;
        ?*) PSQLODBC="$(ls /usr/lib/*/odbc/"$d" /usr/lib/odbc/"$d" /usr/lib64/"$d" 2>/dev/null | head -n1 || true)" ;;
    esac
fi
[ -n "$PSQLODBC" ] && [ -f "$PSQLODBC" ] || die "psqlodbcw.so not found (install: odbc-postgresql)"
PSQLODBC="$(readlink -f "$PSQLODBC")"
PSQLODBC_DIR="$(dirname "$PSQLODBC")"

# ---------------------------------------------------------------- build the driver
mkdir -p "$DRIVER_DIR"
SRC="$HERE/informix_odbc.c"
STAMP="$DRIVER_DIR/.build-stamp"
want_stamp="$(cat "$SRC" "${BASH_SOURCE[0]}" | sha256sum | cut -d' ' -f1) $PSQLODBC"
if [ ! -f "$DRIVER_SO" ] || [ ! -f "$STAMP" ] || [ "$(cat "$STAMP")" != "$want_stamp" ]; then
    echo "Building $DRIVER_SO (over $PSQLODBC)"
    gcc -std=gnu11 -O2 -Wall -fPIC -shared -o "$DRIVER_SO.tmp" "$SRC" \
        -DPSQLODBC_PATH="\"$PSQLODBC\"" \
        -Wl,--no-as-needed -L"$PSQLODBC_DIR" -l:"$(basename "$PSQLODBC")" \
        -Wl,-rpath,"$PSQLODBC_DIR" -ldl -lpthread
    mv -f "$DRIVER_SO.tmp" "$DRIVER_SO"
    echo "$want_stamp" > "$STAMP"
fi

# ---------------------------------------------------------------- register with unixODBC
registered="$(odbcinst -q -d -n "$DRIVER_NAME" 2>/dev/null | sed -n 's/^Driver[[:space:]]*=[[:space:]]*//p' | head -n1 || true)"
if [ "$registered" != "$DRIVER_SO" ]; then
    tmpl="$(mktemp)"
    cat > "$tmpl" <<EOF
[$DRIVER_NAME]
Description=Stand-in for the IBM Informix ODBC driver (forwards to PostgreSQL psqlODBC)
Driver=$DRIVER_SO
Threading=0
EOF
    odbcinst -i -d -f "$tmpl" >/dev/null
    rm -f "$tmpl"
    echo "Registered ODBC driver [$DRIVER_NAME] -> $DRIVER_SO"
fi

# ---------------------------------------------------------------- PostgreSQL cluster
PGBIN=""
for v in 15 $(ls /usr/lib/postgresql 2>/dev/null | sort -rn); do
    if [ -x "/usr/lib/postgresql/$v/bin/pg_ctl" ]; then PGBIN="/usr/lib/postgresql/$v/bin"; break; fi
done
[ -n "$PGBIN" ] || die "PostgreSQL server binaries not found (install: postgresql)"
id postgres >/dev/null 2>&1 || die "OS user 'postgres' missing (install: postgresql)"

as_pg() { runuser -u postgres -- "$@"; }

mkdir -p "$PGBASE" "$PGSOCK_DIR"
chown postgres:postgres "$PGBASE" "$PGSOCK_DIR"
chmod 700 "$PGBASE"

if [ ! -f "$PGDATA_DIR/PG_VERSION" ]; then
    echo "Initialising PostgreSQL cluster in $PGDATA_DIR"
    rm -rf "$PGDATA_DIR"
    as_pg "$PGBIN/initdb" -D "$PGDATA_DIR" -U postgres -E UTF8 --locale=C.UTF-8 \
        --auth-local=peer --auth-host=scram-sha-256 --no-sync >/dev/null
    cat >> "$PGDATA_DIR/postgresql.conf" <<EOF

# --- cueimport stand-in settings ---
listen_addresses = '$PGHOST_ADDR'
port = $PGPORT_NUM
unix_socket_directories = '$PGSOCK_DIR'
password_encryption = 'scram-sha-256'
fsync = off
synchronous_commit = off
full_page_writes = off
EOF
    # TCP only from 127.0.0.1, always with a password; local socket for the postgres superuser.
    cat > "$PGDATA_DIR/pg_hba.conf" <<EOF
local   all   postgres                  peer
host    all   all        127.0.0.1/32   scram-sha-256
EOF
    chown postgres:postgres "$PGDATA_DIR/postgresql.conf" "$PGDATA_DIR/pg_hba.conf"
fi

if ! as_pg "$PGBIN/pg_ctl" -D "$PGDATA_DIR" status >/dev/null 2>&1; then
    echo "Starting PostgreSQL on $PGHOST_ADDR:$PGPORT_NUM"
    as_pg "$PGBIN/pg_ctl" -D "$PGDATA_DIR" -l "$PGLOG" -w -t 60 start >/dev/null \
        || { tail -n 20 "$PGLOG" >&2; die "PostgreSQL failed to start"; }
fi

psql_super() { as_pg "$PGBIN/psql" -X -q -v ON_ERROR_STOP=1 -h "$PGSOCK_DIR" -p "$PGPORT_NUM" -U postgres -d postgres "$@"; }

psql_super <<EOF
SET client_min_messages = warning;
DO \$\$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = '$DB_USER') THEN
        CREATE ROLE $DB_USER LOGIN PASSWORD '$DB_PASS';
    ELSE
        ALTER ROLE $DB_USER LOGIN PASSWORD '$DB_PASS';
    END IF;
END
\$\$;
DROP DATABASE IF EXISTS "$DB_NAME" WITH (FORCE);
CREATE DATABASE "$DB_NAME" OWNER $DB_USER TEMPLATE template0 ENCODING 'UTF8';
REVOKE ALL ON DATABASE "$DB_NAME" FROM PUBLIC;
GRANT ALL ON DATABASE "$DB_NAME" TO $DB_USER;
EOF
# PostgreSQL 15 no longer lets every role create in schema public; hand it to the owner.
psql_super -d "$DB_NAME" -c "ALTER SCHEMA public OWNER TO $DB_USER;"

# Load the schema and seed data as cueadmin over TCP (this also proves the password login).
PGPASSWORD="$DB_PASS" "$PGBIN/psql" -X -q -v ON_ERROR_STOP=1 \
    -h "$PGHOST_ADDR" -p "$PGPORT_NUM" -U "$DB_USER" -d "$DB_NAME" -f "$HERE/UnityDirDb.sql" >/dev/null

cat <<EOF

Informix stand-in ready.
  ODBC driver : [$DRIVER_NAME] -> $DRIVER_SO
                (forwards to $PSQLODBC)
  Host        : $PGHOST_ADDR
  Port        : $PGPORT_NUM
  User        : $DB_USER
  Password    : $DB_PASS
  Database    : $DB_NAME   (recreated from UnityDirDb.sql)
  Connection string the program builds:
    Driver=IBM INFORMIX ODBC DRIVER;Host=$PGHOST_ADDR;Server=ciscounity;Service=$PGPORT_NUM;Protocol=onsoctcp;Database=$DB_NAME;UID=$DB_USER;PWD=$DB_PASS;DB_LOCALE=en_us.utf8;CLIENT_LOCALE=en_us.utf8
  Stop the server: runuser -u postgres -- $PGBIN/pg_ctl -D $PGDATA_DIR stop
EOF
