#!/usr/bin/env bash
# Starts VisitorManagement (006) under Mono against Card3500 on the SQL Server stand-in:
# builds it when needed, starts the stand-in and the wanted-persons site stand-in, and uses Xvfb when there is no display.
set -euo pipefail
cd "$(dirname "$0")/.."
dir=VisitorManagement
exe=$dir/bin/Debug/net48/VisitorManagement.exe
if [ ! -f "$exe" ] || [ -n "$(find $dir/src $dir/app $dir/*.csproj stubs -newer "$exe" -type f \( -name '*.cs' -o -name '*.resx' -o -name '*.rdlc' -o -name '*.csproj' -o -name '*.xml' \) -not -path '*/obj/*' -not -path '*/bin/*' | head -1)" ]; then
  dotnet build $dir/VisitorManagement.csproj -nologo -v q
fi
bash scripts/sqlserver.sh start
bash scripts/wantedsite.sh start
source scripts/xvfb.sh
cd "$(dirname "$exe")"
MONO_IOMAP=all exec mono VisitorManagement.exe "$@"
