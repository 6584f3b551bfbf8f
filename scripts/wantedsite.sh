#!/usr/bin/env bash
# The wanted-persons web site stand-in (stubs/WantedSite), read by VisitorManagement's blacklist update:
#   bash scripts/wantedsite.sh start    builds and starts it on 127.0.0.1 (settings: stubs/WantedSite/settings.json:
#                                       port, persons per list page; the persons: stubs/WantedSite/data/wanted.txt)
#   bash scripts/wantedsite.sh stop
#   bash scripts/wantedsite.sh status   succeeds when it is listening
set -euo pipefail
cd "$(dirname "$0")/.."
source scripts/standin.sh
standin WantedSite
case "${1:-}" in
  start) start_server; echo "wanted-persons site stand-in on http://127.0.0.1:$port/";;
  stop) stop_server;;
  status) listening;;
  *) echo "usage: $0 start|stop|status" >&2; exit 2;;
esac
