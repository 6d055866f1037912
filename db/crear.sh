#!/usr/bin/env bash
# Creates the role and database "rendiciones" on this machine's PostgreSQL when missing, and loads
# db/schema.sql into it. Run as root (it uses the postgres account) with the cluster started.
set -e
cd "$(dirname "$0")"
como_postgres() { runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 -tAc "$1"; }
[ "$(como_postgres "SELECT 1 FROM pg_roles WHERE rolname = 'rendiciones'")" = 1 ] ||
  como_postgres "CREATE ROLE rendiciones LOGIN PASSWORD 'rendiciones'"
[ "$(como_postgres "SELECT 1 FROM pg_database WHERE datname = 'rendiciones'")" = 1 ] ||
  como_postgres "CREATE DATABASE rendiciones OWNER rendiciones"
PGOPTIONS="-c client_min_messages=warning" PGPASSWORD=rendiciones psql -q -v ON_ERROR_STOP=1 -h localhost -U rendiciones -d rendiciones -f schema.sql
