#!/usr/bin/env bash
# Starts the local PostgreSQL 15 that stands in for the customer's database server (database kind 3):
# makes the cluster on first use, starts it on 127.0.0.1 and the port of db/settings.conf, makes the
# role and the database, and loads db/schema.sql, the other db/*.sql files (tables of one part each) and
# db/seed.sql. Safe to run again: a running server is left running, and the database is made anew only
# when one of those files changed since it was loaded (or with --reset).
#
# Usage: db/start.sh [--reset]    start (and load if needed); --reset always makes the database anew
#        db/start.sh --stop        stop the server
# DB_FILES="a.sql b.sql" loads only those part files between schema.sql and seed.sql (the tests give
# each part a database of its own).
# Settings: db/settings.conf (DB_HOST, DB_PORT, DB_NAME, DB_USER, DB_PASSWORD, DB_DATA); environment
# variables of the same names win, and DB_SETTINGS=<file> names another settings file.
set -euo pipefail

here=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
settings=${DB_SETTINGS:-$here/settings.conf}
while IFS='=' read -r key value; do
    [[ $key =~ ^DB_[A-Z_]+$ ]] || continue
    [[ -n ${!key:-} ]] || export "$key=$value"
done < "$settings"

pgbin=/usr/lib/postgresql/15/bin
if [[ ! -x $pgbin/initdb ]]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq postgresql-15 >/dev/null
fi

# As root, the server runs as the system user postgres (it refuses to run as root).
as_owner() {
    if [[ $(id -u) -eq 0 ]]; then runuser -u postgres -- "$@"; else "$@"; fi
}
psql_su() { "$pgbin/psql" -X -q -v ON_ERROR_STOP=1 -h "$DB_HOST" -p "$DB_PORT" -U postgres "$@"; }

if [[ ${1:-} == --stop ]]; then
    as_owner "$pgbin/pg_ctl" -D "$DB_DATA" -m fast stop
    exit 0
fi

if [[ ! -s $DB_DATA/PG_VERSION ]]; then
    mkdir -p "$DB_DATA"
    [[ $(id -u) -ne 0 ]] || chown postgres: "$DB_DATA"
    chmod 700 "$DB_DATA"
    as_owner "$pgbin/initdb" -D "$DB_DATA" -U postgres --auth=trust -E UTF8 --locale=C.UTF-8 >/dev/null
fi

if ! as_owner "$pgbin/pg_ctl" -D "$DB_DATA" status >/dev/null 2>&1; then
    as_owner "$pgbin/pg_ctl" -D "$DB_DATA" -w -t 60 -l "$DB_DATA/server.log" \
        -o "-c listen_addresses=$DB_HOST -p $DB_PORT -c unix_socket_directories='' -c max_connections=400" start >/dev/null
fi

sqlfiles=(schema.sql ${DB_FILES-$(cd "$here" && ls *.sql | grep -vx "schema.sql\|seed.sql")} seed.sql)
stamp=$(cd "$here" && cat "${sqlfiles[@]}" | md5sum | cut -d' ' -f1)
stampfile=$DB_DATA/loaded_$DB_NAME.md5
exists=$(psql_su -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname = '$DB_NAME'")
if [[ ${1:-} == --reset || -z $exists || $(cat "$stampfile" 2>/dev/null) != "$stamp" ]]; then
    psql_su -d postgres <<SQL
SET client_min_messages = warning;
DO \$\$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = '$DB_USER') THEN
    CREATE ROLE "$DB_USER" LOGIN PASSWORD '$DB_PASSWORD';
  END IF;
END \$\$;
DROP DATABASE IF EXISTS "$DB_NAME" WITH (FORCE);
CREATE DATABASE "$DB_NAME" OWNER "$DB_USER";
SQL
    for f in "${sqlfiles[@]}"; do
        "$pgbin/psql" -X -q -v ON_ERROR_STOP=1 -h "$DB_HOST" -p "$DB_PORT" -U "$DB_USER" -d "$DB_NAME" \
            -f "$here/$f" >/dev/null
    done
    echo "$stamp" > "$stampfile"
    echo "db: database $DB_NAME loaded on $DB_HOST:$DB_PORT"
else
    echo "db: database $DB_NAME ready on $DB_HOST:$DB_PORT"
fi
