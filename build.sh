#!/usr/bin/env bash
# Installs what this machine lacks from Debian's packages (a window manager and X tools for the
# tests among them), then builds the plug-in, the stand-ins in stubs/ (the host example among them)
# and the tests.
set -euo pipefail
cd "$(dirname "$0")"
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
command -v gcc >/dev/null || need+=(gcc)
command -v make >/dev/null || need+=(make)
[[ $(/sbin/ldconfig -p) == *'libXtst.so.6 '* ]] || need+=(libxtst6)
command -v matchbox-window-manager >/dev/null || need+=(matchbox-window-manager)
command -v xdotool >/dev/null || need+=(xdotool)
command -v xmessage >/dev/null || need+=(x11-utils)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
dotnet build stubs/UCCNC/UCCNC.vbproj -c Release -nologo -v q
dotnet build tests/Xboxcontroller.Tests.vbproj -c Release -nologo -v q
