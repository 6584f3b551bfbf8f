#!/usr/bin/env bash
# Builds every project of the solution and runs every test under Mono, with Xvfb for anything that
# opens a window and the SQL Server stand-in for the data tests. Prints "N passed, N failed" at the end.
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
source scripts/xvfb.sh
dotnet build Enterprise.slnx -nologo -v q || exit 1
started=0
bash scripts/sqlserver.sh status || { bash scripts/sqlserver.sh start || exit 1; started=1; }
log=$(mktemp)
dotnet test Enterprise.slnx --no-build -nologo -m:1 2>&1 | tee "$log"
status=${PIPESTATUS[0]}
awk '/Passed:/ { for (i = 1; i < NF; i++) { v = $(i+1); gsub(",", "", v); if ($i == "Passed:") p += v; if ($i == "Failed:") f += v } }
     END { printf "%d passed, %d failed\n", p, f }' "$log"
rm -f "$log"
[ "$started" = 1 ] && bash scripts/sqlserver.sh stop
exit "$status"
