#!/bin/bash
# Builds the Blood Return page and runs it on this machine, on 127.0.0.1 only.
#   bash run.sh test   installs what it needs, starts a throwaway PostgreSQL, runs the tests, stops it
#   bash run.sh start  the same without the tests, and keeps running until stopped (Ctrl+C)
set -euo pipefail
cd "$(dirname "$0")"
MODE=${1:-start}
# The connection strings in src/site/Web.config and tests/App.config name this port.
PG_PORT=54329

need=()
for package in mono-devel postgresql; do
    dpkg -s "$package" >/dev/null 2>&1 || need+=("$package")
done
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

RUN=$(mktemp -d)
chmod 755 "$RUN"
PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
stop() {
    su postgres -c "$PGBIN/pg_ctl stop -D $RUN/pg -m fast" >/dev/null 2>&1 || true
    rm -rf "$RUN"
}
trap stop EXIT
trap 'exit 130' INT TERM

mkdir "$RUN/pg" && chown postgres "$RUN/pg"
su postgres -c "$PGBIN/initdb -A trust -U postgres -D $RUN/pg" >/dev/null
su postgres -c "$PGBIN/pg_ctl start -w -D $RUN/pg -l $RUN/pg/server.log -o '-p $PG_PORT -k $RUN/pg -c listen_addresses=127.0.0.1'" >/dev/null
psql -q -h 127.0.0.1 -p $PG_PORT -U postgres -c 'CREATE DATABASE bloodbank'
psql -q -h 127.0.0.1 -p $PG_PORT -U postgres -d bloodbank -v ON_ERROR_STOP=1 -f src/db/schema.sql -f src/db/sample.sql

if [ "$MODE" = test ]; then
    dotnet test tests/Tests.vbproj
else
    dotnet build src/App.vbproj
    echo "PostgreSQL on 127.0.0.1:$PG_PORT; Ctrl+C stops it"
    sleep infinity
fi
