#!/usr/bin/env bash
# PostgreSQL + PostGIS (Debian: postgresql, postgis, odbc-postgresql) for the PostGIS jobs.
# Starts a cluster of its own on 127.0.0.1 at a free port, run as the postgres user, makes the
# database gsgo from layers.sql and prints the gsgo-postgis.cfg the program reads from
# <export folder>/_postgis/; given an export folder, it writes the file there too. Run again, it
# reuses the running cluster. Usage: data/postgis/start.sh [EXPORT_FOLDER] | --stop
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
dir=${GSGO_POSTGIS_DIR:-/tmp/gsgo-postgis}
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
pg() { runuser -u postgres -- "$@"; }
if [ "${1:-}" = --stop ]; then pg "$bin/pg_ctl" -D "$dir/data" -m fast stop; exit; fi
if ! pg "$bin/pg_ctl" -D "$dir/data" status >/dev/null 2>&1; then
  mkdir -p "$dir" && chown postgres: "$dir"
  if [ ! -f "$dir/data/PG_VERSION" ]; then
    printf gsgo >"$dir/pw" && chown postgres: "$dir/pw"
    pg "$bin/initdb" -D "$dir/data" -U postgres --pwfile="$dir/pw" --auth-local=trust --auth-host=scram-sha-256 >/dev/null
  fi
  port=$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
  pg "$bin/pg_ctl" -D "$dir/data" -l "$dir/log" -w -o "-c listen_addresses=127.0.0.1 -p $port -k $dir" start >/dev/null
  echo "$port" >"$dir/port"
fi
port=$(cat "$dir/port")
psql() { pg "$bin/psql" -h "$dir" -p "$port" -U postgres -v ON_ERROR_STOP=1 -q "$@"; }
psql -d postgres -tAc "select 1 from pg_database where datname = 'gsgo'" | grep -q 1 || psql -d postgres -c "create database gsgo"
psql -d gsgo -f - <"$here/layers.sql"
cfg="[connection]
Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=$port;Database=gsgo;Uid=postgres;Pwd=gsgo;
[srid]
4326
[layer1]
public:hydrants:POINT:id"
if [ -n "${1:-}" ]; then mkdir -p "$1/_postgis" && printf '%s\n' "$cfg" >"$1/_postgis/gsgo-postgis.cfg"; fi
printf '%s\n' "$cfg"
