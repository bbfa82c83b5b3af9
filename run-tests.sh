#!/usr/bin/env bash
# Installs and builds (setup.sh), then runs the tests under Mono on a display of their own (Xvfb
# with a window manager, so that forms are activated). The tests start the scan archive stand-in
# on localhost port 80 themselves: stop any other one first.
set -euo pipefail
cd "$(dirname "$0")"
bash setup.sh
Xvfb :97 -screen 0 1024x768x24 >/dev/null 2>&1 & xvfb=$!
sleep 1
DISPLAY=:97 matchbox-window-manager -use_titlebar no >/dev/null 2>&1 & wm=$!
trap 'kill $wm $xvfb 2>/dev/null' EXIT
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
cd tests/bin/Debug/net48
set +e
DISPLAY=:97 mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" ScanStoreWSE.Tests.dll 2>&1 | grep -v -e gdip_ -e '^$' | tee /tmp/scanstore-tests.log
status=${PIPESTATUS[0]}
set -e
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' /tmp/scanstore-tests.log |
  awk '{ print $1 - $2 - $3 " passed, " $2 + $3 " failed" }'
exit $status
