#!/usr/bin/env bash
# ./run.sh test   installs what is missing (Debian's and npm's packages), starts PostgreSQL and the site
#                 on a fresh database with the tests' data, builds, runs the tests and stops what it started.
# ./run.sh start  builds and serves http://127.0.0.1:8080/Radiology/RadiologyResultStatus.aspx (Ctrl+C stops).
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD

install() {
    local need=""
    for p in mono-complete mono-fastcgi-server4 nginx-light postgresql curl; do
        dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
    done
    if [ -n "$need" ]; then
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
    fi
    (cd src && npm ci --no-audit --no-fund --loglevel=error)
}

sql() { su postgres -c "psql -qtA -v ON_ERROR_STOP=1 $*"; }

load() { PGPASSWORD=radiology psql -h localhost -U radiology -d radiology -q -v ON_ERROR_STOP=1 -f "$1"; }

database() {
    service postgresql start >/dev/null
    [ -n "$(sql "-c \"SELECT 1 FROM pg_roles WHERE rolname = 'radiology'\"")" ] ||
        sql "-c \"CREATE ROLE radiology LOGIN PASSWORD 'radiology'\""
    [ "$1" = fresh ] && sql "-c 'DROP DATABASE IF EXISTS radiology'"
    if [ -z "$(sql "-c \"SELECT 1 FROM pg_database WHERE datname = 'radiology'\"")" ]; then
        sql "-c 'CREATE DATABASE radiology OWNER radiology'"
        load src/App_Data/schema.sql
    fi
}

build() {
    dotnet build src/App.vbproj -nologo -v q
    ln -sfn ../stubs/Login.aspx src/Login.aspx
}

site() {
    PATH="$root/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 >/tmp/radiology-mono.log 2>&1 &
    fastcgi=$!
    nginx -p "$root" -c nginx.conf -e /tmp/radiology-nginx.log &
    web=$!
    trap 'kill $web $fastcgi 2>/dev/null || true' EXIT
    for _ in $(seq 120); do
        [ "$(curl -s -o /dev/null -w '%{http_code}' http://127.0.0.1:8080/Login.aspx)" = 200 ] && return
        sleep 1
    done
    echo "the site did not start: see /tmp/radiology-mono.log" >&2
    exit 1
}

case "${1:-}" in
test)
    install
    database fresh
    load tests/data.sql
    build
    site
    dotnet test tests -nologo
    ;;
start)
    install
    database keep
    build
    site
    echo "serving http://127.0.0.1:8080/Radiology/RadiologyResultStatus.aspx"
    wait $web
    ;;
*)
    echo "usage: ./run.sh test | start" >&2
    exit 2
    ;;
esac
