#!/bin/bash
# Stand-in for the SQL Server that the code talks to: starts Debian's PostgreSQL, makes role and
# database opdb (password opdb) and loads stubs/schema.sql into it as opdb. Run as root; idempotent.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
cd / # the postgres user may not enter the caller's folder
pg() { runuser -u postgres -- psql -X -q -v ON_ERROR_STOP=1 "$@"; }

ver=$(ls /usr/lib/postgresql 2>/dev/null | sort -n | tail -1 || true)
[ -n "$ver" ] || { echo "postgres.sh: PostgreSQL is not installed" >&2; exit 1; }
pg_lsclusters -h | awk -v v="$ver" '$1 == v && $2 == "main"' | grep -q . || pg_createcluster "$ver" main >/dev/null
pg_lsclusters -h | awk -v v="$ver" '$1 == v && $2 == "main" && $4 == "online"' | grep -q . \
  || pg_ctlcluster "$ver" main start
for _ in $(seq 60); do pg_isready -q && break; sleep 1; done
pg_isready -q || { echo "postgres.sh: PostgreSQL did not start" >&2; exit 1; }

pg -d postgres -c "DO \$\$ BEGIN
  IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'opdb') THEN CREATE ROLE opdb; END IF;
  ALTER ROLE opdb LOGIN PASSWORD 'opdb'; END \$\$;"
[ "$(pg -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname = 'opdb'")" = 1 ] \
  || pg -d postgres -c "CREATE DATABASE opdb OWNER opdb"
PGPASSWORD=opdb psql -X -q -v ON_ERROR_STOP=1 -h localhost -U opdb -d opdb -f "$here/schema.sql"
