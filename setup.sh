#!/bin/bash
# Installs what the program needs from Debian's packages, starts PostgreSQL 15 and loads the
# stand-in database (stubs/db.sql). Run as root; running it again does no harm.
set -e
cd "$(dirname "$0")"
PKGS="mono-devel libmono-system-windows-forms4.0-cil xvfb xauth fonts-ipafont-gothic imagemagick xdotool poppler-utils"
if ! dpkg -s $PKGS >/dev/null 2>&1; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q $PKGS
fi
# A server left from an earlier run may still be shutting down: try to start until one answers.
pg_lsclusters -h | grep -q '^15 *main' || pg_createcluster 15 main
for i in $(seq 60); do
    pg_isready -q && break
    pg_ctlcluster 15 main start >/dev/null 2>&1 || true
    sleep 1
done
pg_isready -q || { tail -n 20 /var/log/postgresql/postgresql-15-main.log; exit 1; }
runuser -u postgres -- psql -qtAc "SELECT 1 FROM pg_roles WHERE rolname = 'h2402ns'" | grep -q 1 ||
    runuser -u postgres -- psql -qc "CREATE ROLE h2402ns LOGIN PASSWORD 'h2402ns'"
runuser -u postgres -- psql -qtAc "SELECT 1 FROM pg_database WHERE datname = 'h2402ns'" | grep -q 1 ||
    runuser -u postgres -- psql -qc "CREATE DATABASE h2402ns OWNER h2402ns"
PGPASSWORD=h2402ns psql -q -h localhost -U h2402ns -d h2402ns -v ON_ERROR_STOP=1 -f stubs/db.sql
