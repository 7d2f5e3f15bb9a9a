#!/usr/bin/env bash
# Installs what is missing, builds everything and runs the VB xunit tests under xvfb-run; the last
# line reads "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")"
bash build.sh
out=tests/bin/Release/net48
log=$(mktemp)
status=0
# A window manager runs on the virtual screen first: without one Mono's Form.ActiveForm stays Nothing.
(cd "$out" && MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" sh -c \
    'matchbox-window-manager 2>/dev/null & sleep 1; mono xunit.console.exe Xboxcontroller.Tests.dll -noshadow -parallel none') 2>&1 | grep -v '^SetWindowPos ' | tee "$log" || status=$?
summary=$(grep -E 'Total: [0-9]+' "$log" | tail -n 1 || true)
rm -f "$log"
[ -n "$summary" ] || { echo "0 passed, 1 failed"; exit 1; }
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$summary")
failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$summary")
errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$summary")
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$summary")
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$errors" -eq 0 ]
