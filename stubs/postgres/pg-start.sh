#!/bin/bash
# Stand-in for the PostgreSQL servers of the program's ".pgloc" bases (a PostgreSQL server on the
# user's PC or local network): starts a local PostgreSQL (Debian's postgresql package) on
# 127.0.0.1:5433, data folder run/pgdata, made with initdb when missing. It creates the role and the
# database named by the connection file, loads the base schema (serenabase) from
# 001_Quavono/data/CoreInit_WOL_POSTGRESQL_TOUT.txt and the taxonomy schema (serenarefe) from
# CoreInit_WOL_POSTGRESQL_REF.txt the way the program's MDBToPGCreateTables sends them (SET SCHEMA,
# then the whole file as one command), and writes the connection file
# run/Zentadex2Data/Ma_Base_PostgreSQL.pgloc in the program's format (Npgsql part § Schema=).
# Run as root (CI) the server runs as the user postgres. Idempotent and quick when the server runs
# and the base is loaded; delete run/pgdata to start afresh.
set -e
cd "$(dirname "$0")/../.."
repo=$PWD
data=$repo/run/pgdata
port=5433
role=quavono
pass=quavono
db=quavono
schema=serenabase
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)

# The server and its tools run as postgres when called by root
asdb() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }

# Connection file: the Npgsql string before "§", the schema after it (read by TagParsing)
pgloc() {
  printf '%s' "Server=127.0.0.1;Port=$port;User Id=$role;Password=$pass;Database=$db;§Schema=$schema;" \
    > run/Zentadex2Data/Ma_Base_PostgreSQL.pgloc
}

mkdir -p "$data" "$repo/run/Zentadex2Data"
# The server of another checkout of the project already answers on the port: use it.
if "$bin/pg_isready" -h 127.0.0.1 -p $port -q && ! asdb "$bin/pg_ctl" -D "$data" status >/dev/null 2>&1; then
  pgloc; exit 0
fi
if [ "$(id -u)" = 0 ]; then chown postgres: "$data"; fi
chmod 700 "$data"

if [ ! -f "$data/PG_VERSION" ]; then
  asdb "$bin/initdb" -D "$data" -U postgres -E UTF8 --locale=C.UTF-8 \
    --auth-local=trust --auth-host=scram-sha-256 >/dev/null
  # TCP on 127.0.0.1 only; the socket (superuser access, trust) stays in the data folder (mode 700);
  # dates written day first as on the program's French servers ('19/11/2013')
  cat >> "$data/postgresql.conf" <<EOF
listen_addresses = '127.0.0.1'
port = $port
unix_socket_directories = '.'
datestyle = 'iso, dmy'
EOF
fi

if ! asdb "$bin/pg_ctl" -D "$data" status >/dev/null 2>&1; then
  asdb "$bin/pg_ctl" -D "$data" -l "$data/server.log" -w -t 60 start >/dev/null
fi

su_sql() { asdb "$bin/psql" -h "$data" -p $port -U postgres -d postgres -qAtX -v ON_ERROR_STOP=1 -c "$1"; }
db_sql() { PGPASSWORD=$pass PGCLIENTENCODING=UTF8 "$bin/psql" -h 127.0.0.1 -p $port -U $role -d $db -qAtX -v ON_ERROR_STOP=1 "$@"; }

[ "$(su_sql "SELECT 1 FROM pg_roles WHERE rolname = '$role'")" = 1 ] ||
  su_sql "CREATE ROLE $role LOGIN PASSWORD '$pass'"
[ "$(su_sql "SELECT 1 FROM pg_database WHERE datname = '$db'")" = 1 ] ||
  su_sql "CREATE DATABASE $db OWNER $role"

# As MDBToPGCreateTables: gPgOpenString and SET SCHEMA, then the file text as one command
open="SET standard_conforming_strings = on;SET statement_timeout = 0; SET SCHEMA '$schema';"
app=001_Quavono/data
[ "$(db_sql -c "SELECT to_regclass('$schema.sys_vers') IS NOT NULL")" = t ] ||
  db_sql -c "$open" -c "$(cat $app/CoreInit_WOL_POSTGRESQL_TOUT.txt)" >/dev/null
[ "$(db_sql -c "SELECT to_regclass('serenarefe.obvevio_taxo') IS NOT NULL")" = t ] ||
  db_sql -c "$open" -c "$(cat $app/CoreInit_WOL_POSTGRESQL_REF.txt)" >/dev/null

pgloc
