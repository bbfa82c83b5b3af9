#!/usr/bin/env bash
# Installs what the plug-in needs on Debian (Mono, Xvfb, a window manager) and builds the plug-in,
# its stand-ins, the example host and the tests.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v Xvfb >/dev/null || ! command -v matchbox-window-manager >/dev/null; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb matchbox-window-manager >/dev/null
fi
dotnet build -v q -nologo tests/ScanStoreWSE.Tests.vbproj
dotnet build -v q -nologo example/Host.vbproj
