#!/usr/bin/env bash
# The SQL Server stand-in (stubs/SqlServer):
#   bash scripts/sqlserver.sh start    builds and starts it on 127.0.0.1 (settings: stubs/SqlServer/settings.json)
#                                      and creates Card3500 from stubs/SqlServer/Card3500.sql when it is missing
#   bash scripts/sqlserver.sh stop
#   bash scripts/sqlserver.sh status   succeeds when it is listening
#   bash scripts/sqlserver.sh script FILE DATABASE   runs a GO-separated script, as sqlcmd does
set -euo pipefail
cd "$(dirname "$0")/.."
dir=stubs/SqlServer
settings=$dir/settings.json
dll=$dir/bin/Debug/net10.0/SqlServer.dll
port=$(sed -n 's/.*"Port": *\([0-9]*\).*/\1/p' "$settings")
data=$dir/$(sed -n 's/.*"DataFolder": *"\([^"]*\)".*/\1/p' "$settings")
build() { [ -f "$dll" ] && [ -z "$(find $dir -name '*.cs' -newer "$dll")" ] || dotnet build "$dir/SqlServer.csproj" -nologo -v q >/dev/null; }
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; }
case "${1:-}" in
  start)
    build
    if ! listening; then
      nohup dotnet "$dll" "$settings" >"${TMPDIR:-/tmp}/sqlserver-standin.log" 2>&1 &
      echo $! >"${TMPDIR:-/tmp}/sqlserver-standin.pid"
      for _ in $(seq 100); do listening && break; sleep 0.1; done
    fi
    if [ ! -f "$data/Card3500.db" ]; then
      printf 'CREATE DATABASE [Card3500]\n' >"${TMPDIR:-/tmp}/create-card3500.sql"
      dotnet "$dll" script "${TMPDIR:-/tmp}/create-card3500.sql" master "$settings"
      dotnet "$dll" script "$dir/Card3500.sql" Card3500 "$settings"
    fi
    echo "SQL Server stand-in on 127.0.0.1,$port (user and password in $settings)";;
  stop)
    pid=$(cat "${TMPDIR:-/tmp}/sqlserver-standin.pid" 2>/dev/null || true)
    [ -n "$pid" ] && kill "$pid" 2>/dev/null || true
    rm -f "${TMPDIR:-/tmp}/sqlserver-standin.pid";;
  status) listening;;
  script)
    build
    dotnet "$dll" script "$2" "$3" "$settings";;
  *) echo "usage: $0 start|stop|status|script FILE DATABASE" >&2; exit 2;;
esac
