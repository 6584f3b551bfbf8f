#!/usr/bin/env bash
# The real-name platform stand-in (stubs/RealNameApi), serving the platform API and the time service:
#   bash scripts/realnameapi.sh start    builds and starts it on 127.0.0.1 (settings: stubs/RealNameApi/settings.json:
#                                        port, AppId, secret, project, delay of async results, clock offset)
#   bash scripts/realnameapi.sh stop
#   bash scripts/realnameapi.sh status   succeeds when it is listening
# What it was sent is kept in stubs/RealNameApi/data/state.json; delete that file to start again.
set -euo pipefail
cd "$(dirname "$0")/.."
source scripts/standin.sh
standin RealNameApi
case "${1:-}" in
  start) start_server; echo "real-name platform stand-in on http://127.0.0.1:$port/open.api";;
  stop) stop_server;;
  status) listening;;
  *) echo "usage: $0 start|stop|status" >&2; exit 2;;
esac
