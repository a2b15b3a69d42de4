#!/bin/bash
# Stand-in for the accounting host's SQL Server database: a PostgreSQL cluster of its own, run as
# the postgres user on 127.0.0.1 port 54329, holding schema cdn with cdn.Firma and cdn.Bazy, reached
# by the program through ODBC (driver "PostgreSQL Unicode"). Run as root; idempotent.
#   bash stubs/baza.sh        installs what is missing, creates the cluster and starts it
#   bash stubs/baza.sh stop   stops it
set -e
PORT=54329
DANE=/var/tmp/jk_import_edk_xls_pg
bin() { ls -d /usr/lib/postgresql/*/bin 2>/dev/null | sort -V | tail -1; }
jako_postgres() { su postgres -s /bin/bash -c "$*"; }

if [ "$1" = stop ]; then
  [ -f $DANE/postmaster.pid ] && jako_postgres "$(bin)/pg_ctl -D $DANE -m fast stop"
  exit 0
fi

if [ -z "$(bin)" ] || ! odbcinst -q -d 2>/dev/null | grep -q "PostgreSQL Unicode"; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y postgresql odbc-postgresql unixodbc
fi
if [ ! -f $DANE/PG_VERSION ]; then
  mkdir -p $DANE && chown postgres: $DANE
  jako_postgres "$(bin)/initdb -D $DANE -U postgres -A trust" >/dev/null
fi
jako_postgres "$(bin)/pg_ctl -D $DANE status" >/dev/null ||
  jako_postgres "$(bin)/pg_ctl -D $DANE -l $DANE/log -w -o \"-p $PORT -c listen_addresses=127.0.0.1 -k /tmp\" start"

SQL="psql -h 127.0.0.1 -p $PORT -U postgres -v ON_ERROR_STOP=1 -q"
$SQL -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname = 'cdn'" | grep -q 1 || $SQL -d postgres -c "CREATE DATABASE cdn"
$SQL -d cdn <<'SQL'
CREATE SCHEMA IF NOT EXISTS cdn;
CREATE TABLE IF NOT EXISTS cdn.Firma (Fir_Numer integer PRIMARY KEY, Fir_Wartosc varchar(1024));
INSERT INTO cdn.Firma VALUES (1494, '1') ON CONFLICT DO NOTHING;
CREATE TABLE IF NOT EXISTS cdn.Bazy (Baz_Nazwa varchar(255) PRIMARY KEY);
INSERT INTO cdn.Bazy VALUES ('FIRMA_DEMO'), ('FIRMA_TESTOWA') ON CONFLICT DO NOTHING;
SQL
