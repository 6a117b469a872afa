#!/usr/bin/env bash
# Create (if missing) the AP213 login role and database on the local PostgreSQL server and
# load db/schema.sql into it.
#
#   bash db/setup.sh [dbname]          (default dbname: ap213)
#
# Runs as root on Debian with PostgreSQL 15; the cluster (15 main) must already be started,
# e.g. with `pg_ctlcluster 15 main start`. Safe to run again: the role and database are only
# created when missing, and schema.sql drops and recreates its tables (existing rows are lost).
#
# The program connects with:
#   Host=127.0.0.1;Port=5432;Username=ap213;Password=ap213;Database=<dbname>
set -euo pipefail

DB="${1:-ap213}"
ROLE="ap213"
PASS="ap213"
HOST="127.0.0.1"
PORT="${PGPORT:-5432}"
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
SCHEMA="$HERE/schema.sql"

[ -r "$SCHEMA" ] || { echo "setup.sh: cannot read $SCHEMA" >&2; exit 1; }

# psql as the postgres superuser over the local socket. Run from / so postgres does not
# complain that it cannot read the caller's working directory. SQL comes on stdin so that
# psql variables (:'db', :"db") are interpolated and quoted safely.
admin_psql() {
    (cd / && runuser -u postgres -- psql -X -q -p "$PORT" -d postgres -v ON_ERROR_STOP=1 \
        -v db="$DB" -v role="$ROLE" -v pass="$PASS" "$@")
}

# Wait (up to 30 s) for the server to accept connections.
for _ in $(seq 1 30); do
    if (cd / && runuser -u postgres -- pg_isready -q -p "$PORT"); then
        break
    fi
    sleep 1
done
(cd / && runuser -u postgres -- pg_isready -q -p "$PORT") || {
    echo "setup.sh: PostgreSQL is not accepting connections on port $PORT" \
         "(start it with: pg_ctlcluster 15 main start)" >&2
    exit 1
}

# Role: create when missing, otherwise make sure it can log in with the expected password.
if [ "$(echo "SELECT 1 FROM pg_roles WHERE rolname = :'role';" | admin_psql -tA)" = "1" ]; then
    echo "ALTER ROLE :\"role\" LOGIN PASSWORD :'pass';" | admin_psql
    echo "role $ROLE exists"
else
    echo "CREATE ROLE :\"role\" LOGIN PASSWORD :'pass';" | admin_psql
    echo "role $ROLE created"
fi

# Database: create when missing (owned by the role), otherwise make sure the role owns it.
if [ "$(echo "SELECT 1 FROM pg_database WHERE datname = :'db';" | admin_psql -tA)" = "1" ]; then
    echo "ALTER DATABASE :\"db\" OWNER TO :\"role\";" | admin_psql
    echo "database $DB exists"
else
    echo "CREATE DATABASE :\"db\" OWNER :\"role\" ENCODING 'UTF8' TEMPLATE template0;" | admin_psql
    echo "database $DB created"
fi

# Load the schema as the application role, over TCP with the password, like the program.
PGPASSWORD="$PASS" PGOPTIONS="-c client_min_messages=warning" psql -X -q -h "$HOST" -p "$PORT" -U "$ROLE" -d "$DB" \
    -v ON_ERROR_STOP=1 -f "$SCHEMA"
echo "schema loaded into $DB"
