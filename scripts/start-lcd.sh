#!/usr/bin/env bash
# Starts LCDPlayNet (002): builds it when its sources changed, starts the SQL Server stand-in and,
# when no display works, an Xvfb display :${XVFB_DISPLAY:-91} with Xinerama and a screen of 3840x2160
# for the TV display. Xvfb puts every Xinerama screen at 0,0 and the program places the display at the
# primary screen's width, so a 5120x2160 screen backs that area. Runs from the program's folder, where
# its XML files are.
set -euo pipefail
cd "$(dirname "$0")/.."
exe=LCDPlayNet/bin/Debug/net48/LCDPlayNet.exe
sources="LCDPlayNet IPCStreamLib AxIPCStreamLib stubs/DataTool stubs/ClownFish stubs/DotNetBar stubs/System.Speech stubs/IPCStream"
if [ ! -f "$exe" ] || [ -n "$(find $sources \( -name bin -o -name obj \) -prune -o -type f -newer "$exe" -print | head -1)" ]; then
  dotnet build LCDPlayNet/LCDPlayNet.vbproj -nologo -v q
fi
bash scripts/sqlserver.sh start
export FONTCONFIG_FILE="$PWD/scripts/fonts.conf"
if ! xdpyinfo >/dev/null 2>&1; then
  export DISPLAY=:${XVFB_DISPLAY:-91}
  if ! xdpyinfo >/dev/null 2>&1; then
    Xvfb "$DISPLAY" -screen 0 1280x1024x24 -screen 1 5120x2160x24 -screen 2 3840x2160x24 +xinerama -nolisten tcp -noreset >/dev/null 2>&1 &
    for _ in $(seq 50); do xdpyinfo >/dev/null 2>&1 && break; sleep 0.1; done
  fi
fi
cd "$(dirname "$exe")"
MONO_IOMAP=all exec mono LCDPlayNet.exe "$@"
