#!/usr/bin/env bash
# The SQL Server stand-in (stubs/SqlServer):
#   bash scripts/sqlserver.sh start    builds and starts it on 127.0.0.1 (settings: stubs/SqlServer/settings.json)
#                                      and creates Card3500 from stubs/SqlServer/Card3500.sql when it is missing
#   bash scripts/sqlserver.sh stop
#   bash scripts/sqlserver.sh status   succeeds when it is listening
#   bash scripts/sqlserver.sh script FILE DATABASE   runs a GO-separated script, as sqlcmd does
set -euo pipefail
cd "$(dirname "$0")/.."
source scripts/standin.sh
standin SqlServer
case "${1:-}" in
  start)
    start_server
    if [ ! -f "$data/Card3500.db" ]; then
      printf 'CREATE DATABASE [Card3500]\n' >"${TMPDIR:-/tmp}/create-card3500.sql"
      dotnet "$dll" script "${TMPDIR:-/tmp}/create-card3500.sql" master "$settings"
      dotnet "$dll" script "$dir/Card3500.sql" Card3500 "$settings"
    fi
    echo "SQL Server stand-in on 127.0.0.1,$port (user and password in $settings)";;
  stop) stop_server;;
  status) listening;;
  script)
    build
    dotnet "$dll" script "$2" "$3" "$settings";;
  *) echo "usage: $0 start|stop|status|script FILE DATABASE" >&2; exit 2;;
esac
