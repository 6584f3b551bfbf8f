#!/usr/bin/env bash
# Installs from Debian what the build, the tests and the programs need. Safe to run twice.
set -euo pipefail
packages=(mono-devel libmono-system-windows-forms4.0-cil libmono-system-web4.0-cil libmono-system-data4.0-cil
          libgdiplus xvfb xauth x11-utils imagemagick fonts-noto-cjk fonts-arphic-uming fonts-arphic-gbsn00lp espeak-ng gcc cups printer-driver-cups-pdf)
missing=()
for p in "${packages[@]}"; do
  dpkg-query -W -f='${Status}' "$p" 2>/dev/null | grep -q "ok installed" || missing+=("$p")
done
if [ ${#missing[@]} -gt 0 ]; then
  sudo=""; [ "$(id -u)" = 0 ] || sudo=sudo
  $sudo apt-get update -q
  DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y -q "${missing[@]}"
fi
