#!/usr/bin/env bash
# Installs what the project needs (mono-complete, xvfb, postgresql, fonts-ipafont-gothic), starts
# PostgreSQL, which stands in for the Oracle database, creates role and database "mate" and
# (re)loads db/schema.sql and db/sample.sql. Safe to run again.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)

need=()
for pkg in mono-complete xvfb xauth postgresql fonts-ipafont-gothic; do
  dpkg -s "$pkg" >/dev/null 2>&1 || need+=("$pkg")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${need[@]}"
fi

ver=$(ls /etc/postgresql | sort -V | tail -n 1)
pg_ctlcluster "$ver" main start 2>/dev/null || true
until pg_isready -q -h localhost; do sleep 1; done

as_postgres() { su postgres -c "psql -q -tAc \"$1\""; }
[ "$(as_postgres "SELECT 1 FROM pg_roles WHERE rolname = 'mate'")" = 1 ] || as_postgres "CREATE ROLE mate LOGIN PASSWORD 'mate'"
[ "$(as_postgres "SELECT 1 FROM pg_database WHERE datname = 'mate'")" = 1 ] || as_postgres "CREATE DATABASE mate OWNER mate"

PGPASSWORD=mate psql -q -h localhost -U mate -d mate -v ON_ERROR_STOP=1 -f "$here/db/schema.sql" -f "$here/db/sample.sql"
