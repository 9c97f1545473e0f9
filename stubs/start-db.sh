#!/bin/sh
# Starts the stand-in escolar database: PostgreSQL on 127.0.0.1:5433, its data in a folder of its
# own (ESCOLAR_PGDATA, /tmp/escolar-pgdata by default), and the database escolar created anew from
# escolar.sql. Run as root: the server runs as the postgres user.
set -e
export PATH="$PATH:$(echo /usr/lib/postgresql/*/bin)"
aqui=$(cd "$(dirname "$0")" && pwd)
datos=${ESCOLAR_PGDATA:-/tmp/escolar-pgdata}
if [ ! -f "$datos/PG_VERSION" ]; then
    mkdir -p "$datos" && chown postgres "$datos"
    runuser -u postgres -- initdb -D "$datos" -A trust -U postgres >/dev/null
fi
if ! runuser -u postgres -- pg_ctl -D "$datos" status >/dev/null; then
    runuser -u postgres -- pg_ctl -D "$datos" -o "-h 127.0.0.1 -p 5433 -k /tmp" -l "$datos/log" -w start >/dev/null
fi
psql -q -h 127.0.0.1 -p 5433 -U postgres -c "DROP DATABASE IF EXISTS escolar" -c "CREATE DATABASE escolar"
psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p 5433 -U postgres -d escolar -f "$aqui/escolar.sql"
echo "escolar: 127.0.0.1:5433"
