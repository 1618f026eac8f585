#!/usr/bin/env bash
# Creates or resets the page's database: starts PostgreSQL, makes the role and database, loads
# db/schema.sql and db/seed.sql.
set -euo pipefail
cd "$(dirname "$0")/.."
ver=$(ls /usr/lib/postgresql | sort -n | tail -n 1)
[ -d "/etc/postgresql/$ver/main" ] || pg_createcluster "$ver" main
pg_ctlcluster "$ver" main status >/dev/null 2>&1 || pg_ctlcluster "$ver" main start
psql_su() { su postgres -c "psql -v ON_ERROR_STOP=1 -q $*"; }
psql_su "-c \"DROP DATABASE IF EXISTS opbilling WITH (FORCE)\""
psql_su "-c \"DO \\\$\\\$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname='billing') THEN CREATE ROLE billing LOGIN PASSWORD 'billing'; END IF; END\\\$\\\$\""
psql_su "-c \"CREATE DATABASE opbilling OWNER billing\""
for f in db/schema.sql db/seed.sql; do
  [ -f "$f" ] && PGPASSWORD=billing psql -v ON_ERROR_STOP=1 -q -h 127.0.0.1 -U billing -d opbilling -f "$f"
done
true
