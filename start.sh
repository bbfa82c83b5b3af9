#!/usr/bin/env bash
# Starts the scan archive stand-in on localhost with its sample data, then the example host:
#   bash start.sh "Record Name" ConstituentID     the scans of that record
#   bash start.sh --options                       the archive login
# On $DISPLAY, or on Xvfb :98 with a window manager when no display is set.
set -euo pipefail
cd "$(dirname "$0")"
bash setup.sh
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :98 -screen 0 1024x768x24 >/dev/null 2>&1 &
  sleep 1
  export DISPLAY=:98
  matchbox-window-manager -use_titlebar no >/dev/null 2>&1 &
fi
mono stubs/ScanStoreService/bin/Debug/net48/ScanStoreService.exe </dev/null & service=$!
trap 'kill $service 2>/dev/null || true' EXIT
sleep 1
mono example/bin/Debug/net48/Host.exe "$@"
