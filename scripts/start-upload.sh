#!/usr/bin/env bash
# Starts AccessUploadOfChina under Mono (on Xvfb when there is no display), against Card3500 on the
# SQL Server stand-in, with the platform API and the time service pointed at their stand-in.
# Arguments are handed to the program (SetTime).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build AccessUploadOfChina.View -nologo -v q >/dev/null
bash scripts/sqlserver.sh start >/dev/null
bash scripts/realnameapi.sh start >/dev/null
port=$(sed -n 's/.*"Port": *\([0-9]*\).*/\1/p' stubs/RealNameApi/settings.json)
source scripts/xvfb.sh
cd AccessUploadOfChina.View/bin/Debug/net48
# ApiUrl and TimeUrl in the program's .config file, where it also keeps its database settings
python3 - AccessUploadOfChina.exe.config "http://127.0.0.1:$port" <<'PY'
import os, re, sys
path, base = sys.argv[1:]
text = open(path, encoding="utf-8").read() if os.path.exists(path) else "<configuration>\n</configuration>\n"
if "<appSettings>" not in text:
    text = text.replace("</configuration>", "  <appSettings>\n  </appSettings>\n</configuration>")
for key, value in (("ApiUrl", base + "/open.api"), ("TimeUrl", base + "/WebAPI/Login/GetServerDateTime")):
    text = re.sub(r'\s*<add key="%s" [^>]*/>' % key, "", text)
    text = text.replace("</appSettings>", '  <add key="%s" value="%s" />\n  </appSettings>' % (key, value))
open(path, "w", encoding="utf-8").write(text)
PY
# Mono names another process after its executable: run through a link named as the program, so that
# the program's check for a running instance finds it.
mono=$(readlink -f "$(command -v mono)")
ln -f "$mono" AccessUploadOfChina 2>/dev/null || cp "$mono" AccessUploadOfChina
MONO_IOMAP=all exec ./AccessUploadOfChina AccessUploadOfChina.exe "$@"
