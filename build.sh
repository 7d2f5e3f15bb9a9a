#!/usr/bin/env bash
# Installs what this machine lacks from Debian's packages, then builds the plug-in, the stand-ins
# in stubs/ (the host example among them) and the tests.
set -euo pipefail
cd "$(dirname "$0")"
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
command -v gcc >/dev/null || need+=(gcc)
command -v make >/dev/null || need+=(make)
[ -e /usr/lib/x86_64-linux-gnu/libXtst.so.6 ] || need+=(libxtst6)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
dotnet build stubs/UCCNC/UCCNC.vbproj -c Release -nologo -v q
dotnet build tests/Xboxcontroller.Tests.vbproj -c Release -nologo -v q
