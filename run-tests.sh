#!/usr/bin/env bash
# Builds everything and runs the tests under Mono with a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build ElneRex.slnx -nologo -v quiet
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
log=$(mktemp)
set +e
# A window manager gives the focused form the keyboard, as on a desktop (Form.ActiveForm needs it).
MONO_IOMAP=all timeout 1800 xvfb-run -a bash -c 'matchbox-window-manager -use_titlebar no & sleep 1
  mono "$0/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/ElneRex.Tests/bin/Debug/net48/ElneRex.Tests.dll -noshadow "${@:1}"' \
  "$packages" "$@" 2>&1 | tee "$log"
status=${PIPESTATUS[0]}
set -e
totals=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$log" | tail -1)
read -r total errors failed skipped <<<"$(echo "$totals" | grep -o '[0-9]\+' | tr '\n' ' ')"
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed, ${skipped:-0} skipped"
rm -f "$log"
exit "$status"
