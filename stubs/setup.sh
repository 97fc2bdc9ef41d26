#!/usr/bin/env bash
# Starts the stand-in services of LabelPrintClient on this machine and loads the database:
# PostgreSQL (standing in for the Access / SQL Server database) and CUPS with the cups-pdf queue "PDF".
# Idempotent. With --fresh the database is dropped and made anew first. The database is "labelprint",
# or the name in LABELPRINT_DB (role labelprint, password labelprint).
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
db=${LABELPRINT_DB:-labelprint}
role=labelprint
fresh=0
[ "${1:-}" = "--fresh" ] && fresh=1

pg() { su postgres -c "psql -q -v ON_ERROR_STOP=1 $*"; }

if ! pg_lsclusters -h 2>/dev/null | grep -q online; then
    cluster=$(pg_lsclusters -h | awk 'NR==1 {print $1" "$2}')
    pg_ctlcluster $cluster start
fi
for i in $(seq 30); do su postgres -c "pg_isready -q -h 127.0.0.1" && break; sleep 1; done

pg "-c \"DO \\\$\\\$ BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = '$role') THEN CREATE ROLE $role LOGIN PASSWORD '$role'; END IF; END \\\$\\\$\""
if [ $fresh = 1 ]; then
    pg "-c 'DROP DATABASE IF EXISTS $db WITH (FORCE)'"
fi
if [ -z "$(su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = '$db'\"")" ]; then
    pg "-c 'CREATE DATABASE $db OWNER $role'"
fi
load() { PGPASSWORD=$role PGOPTIONS='-c client_min_messages=warning' psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U $role -d $db -f "$1" >/dev/null; }
load "$root/stubs/Byd.Connection/access_dialect.sql"
database="$root/Z01I01V01/Database"
for f in "$database"/Tables/*.sql "$database"/Seed/*.sql; do load "$f"; done
echo "PostgreSQL: database $db ready on 127.0.0.1:5432"

# CUPS with the cups-pdf queue "PDF" (the printer of the reports; PDFs land under ~/PDF/).
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
    cupsd
    for i in $(seq 30); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
    lpadmin -d PDF
fi
echo "CUPS: printer PDF ready"
