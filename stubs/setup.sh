#!/usr/bin/env bash
# Starts the stand-in services of LabelPrintClient on this machine and loads the database:
# PostgreSQL (standing in for the Access / SQL Server database) and CUPS with the cups-pdf queue "PDF".
# Idempotent. With --fresh the database is dropped and made anew first.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
db=labelprint
fresh=0
[ "${1:-}" = "--fresh" ] && fresh=1

pg() { su postgres -c "psql -q -v ON_ERROR_STOP=1 $*"; }

if ! pg_lsclusters -h 2>/dev/null | grep -q online; then
    cluster=$(pg_lsclusters -h | awk 'NR==1 {print $1" "$2}')
    pg_ctlcluster $cluster start
fi
for i in $(seq 30); do su postgres -c "pg_isready -q -h 127.0.0.1" && break; sleep 1; done

pg "-c \"DO \\\$\\\$ BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = '$db') THEN CREATE ROLE $db LOGIN PASSWORD '$db'; END IF; END \\\$\\\$\""
if [ $fresh = 1 ]; then
    pg "-c 'DROP DATABASE IF EXISTS $db WITH (FORCE)'"
fi
if [ -z "$(su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = '$db'\"")" ]; then
    pg "-c 'CREATE DATABASE $db OWNER $db'"
fi
load() { PGPASSWORD=$db psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U $db -d $db -f "$1" >/dev/null; }
load "$root/stubs/Byd.Connection/access_dialect.sql"
load "$root/008_jppelroraLabelPrintClientZ01I01V/src/Database/schema.sql"
load "$root/008_jppelroraLabelPrintClientZ01I01V/src/Database/seed.sql"
echo "PostgreSQL: database $db ready on 127.0.0.1:5432"
