#!/usr/bin/env bash
# Starts AccessUploadOfChina under Mono (on Xvfb when there is no display), against Card3500 on the
# SQL Server stand-in. Arguments are handed to the program (SetTime).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build 010_AccessUploadOfChinaView -nologo -v q >/dev/null
bash scripts/sqlserver.sh start >/dev/null
source scripts/xvfb.sh
cd 010_AccessUploadOfChinaView/bin/Debug/net48
# Mono names another process after its executable: run through a link named as the program, so that
# the program's check for a running instance finds it.
mono=$(readlink -f "$(command -v mono)")
ln -f "$mono" AccessUploadOfChina 2>/dev/null || cp "$mono" AccessUploadOfChina
MONO_IOMAP=all exec ./AccessUploadOfChina AccessUploadOfChina.exe "$@"
