#!/bin/bash
# Starts PostgreSQL 15 on 127.0.0.1:5432, creates role/database mt2187 when missing and (re)loads schema + seed.
# Run as root; safe to run again (the tables are recreated, so the data is reset).
set -e
DIR=$(cd "$(dirname "$0")" && pwd)
cd /

pg_ctlcluster 15 main start -o "-c listen_addresses=127.0.0.1" || [ $? -eq 2 ]
for i in $(seq 1 30); do
    pg_isready -h 127.0.0.1 -p 5432 -q && break
    sleep 1
done
pg_isready -h 127.0.0.1 -p 5432

psql_pg() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qtAc "$1"; }
[ "$(psql_pg "SELECT 1 FROM pg_roles WHERE rolname = 'mt2187'")" = 1 ] ||
    psql_pg "CREATE ROLE mt2187 LOGIN PASSWORD 'mt2187'"
[ "$(psql_pg "SELECT 1 FROM pg_database WHERE datname = 'mt2187'")" = 1 ] ||
    psql_pg "CREATE DATABASE mt2187 OWNER mt2187 ENCODING 'UTF8' TEMPLATE template0 LC_COLLATE 'C' LC_CTYPE 'C'"

PGPASSWORD=mt2187 PGCLIENTENCODING=UTF8 psql -h 127.0.0.1 -p 5432 -U mt2187 -d mt2187 \
    -v ON_ERROR_STOP=1 -q -f "$DIR/schema.sql" -f "$DIR/seed.sql"
echo "mt2187 database ready"
