# Sourced by the scripts: starts an Xvfb display unless DISPLAY already works, and exports DISPLAY
# and the fonts the forms are laid out for (scripts/fonts.conf).
export FONTCONFIG_FILE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)/fonts.conf"
if ! xdpyinfo >/dev/null 2>&1; then
  export DISPLAY=:${XVFB_DISPLAY:-91}
  if ! xdpyinfo >/dev/null 2>&1; then
    Xvfb "$DISPLAY" -screen 0 1280x1024x24 -nolisten tcp -noreset >/dev/null 2>&1 &
    for _ in $(seq 50); do xdpyinfo >/dev/null 2>&1 && break; sleep 0.1; done
  fi
fi
