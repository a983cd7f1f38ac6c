#!/usr/bin/env bash
# MT0901: ./run.sh test   builds and runs the tests;   ./run.sh start   starts the program.
# Both install what is missing (Mono, Xvfb, PostgreSQL), start PostgreSQL and create the database.
set -euo pipefail
cd "$(dirname "$0")"

setup() {
  if ! command -v mono >/dev/null || ! command -v Xvfb >/dev/null || ! ls /etc/postgresql/*/main >/dev/null 2>&1; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-devel libmono-system-windows-forms4.0-cil \
      xvfb xauth postgresql fonts-ipafont-gothic
  fi
  local ver; ver=$(ls /etc/postgresql | sort -n | tail -1)
  pg_ctlcluster "$ver" main status >/dev/null 2>&1 || pg_ctlcluster "$ver" main start
  psql_su() { su postgres -c "psql -v ON_ERROR_STOP=1 -qtA $*"; }
  [ "$(psql_su "-c \"SELECT 1 FROM pg_roles WHERE rolname = 'mt0901'\"")" = 1 ] ||
    psql_su "-c \"CREATE ROLE mt0901 LOGIN PASSWORD 'mt0901'\""
  for db in "$@"; do
    if [ "$db" = mt0901_test ] || [ "$(psql_su "-c \"SELECT 1 FROM pg_database WHERE datname = '$db'\"")" != 1 ]; then
      psql_su "-c 'DROP DATABASE IF EXISTS $db'"
      psql_su "-c 'CREATE DATABASE $db OWNER mt0901'"
      PGPASSWORD=mt0901 psql -q -v ON_ERROR_STOP=1 -h localhost -U mt0901 -d "$db" -f db/schema.sql
    fi
  done
  if [ -z "${DISPLAY:-}" ]; then
    export DISPLAY=:99
    pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 2; }
  fi
  export MONO_IOMAP=all
}

case "${1:-}" in
  test)
    setup mt0901 mt0901_test
    dotnet test tests/MT0901.Tests/MT0901.Tests.vbproj | tee /tmp/mt0901-test.log
    sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\).*/\2 passed, \1 failed/p' /tmp/mt0901-test.log ;;
  start)
    setup mt0901
    dotnet build src/MT0901.vbproj
    exec mono src/bin/Debug/net48/MT0901.exe ;;
  *) echo "usage: $0 test|start" >&2; exit 2 ;;
esac
