#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono on a virtual display.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests
export MONO_IOMAP=all
log=$(mktemp)
set +e
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/UPDATETO.Tests.dll | tee "$log"
rc=${PIPESTATUS[0]}
set -e
awk -F'[:,] *' '/Total:/ { print "xunit: " $2 - $4 - $6 - $8 " passed, " $4 + $6 " failed" }' "$log"
exit "$rc"
