#!/usr/bin/env bash
# Builds the program and its tests, starts the stand-in update server, then runs the tests under Mono on a
# virtual display, the program's web requests going through the server as their proxy.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests
port=${UPDATES_PORT:-8123}
export UPDATES_FOLDER=$(mktemp -d)
bash stubs/start.sh "$port" "$UPDATES_FOLDER" &
server=$!
trap 'kill $server' EXIT
for wait in $(seq 120); do
  (exec 3<>/dev/tcp/127.0.0.1/$port && printf 'GET / HTTP/1.0\r\n\r\n' >&3 && cat <&3 >/dev/null) 2>/dev/null && break
  sleep 1
done
export MONO_IOMAP=all http_proxy=http://127.0.0.1:$port
log=$(mktemp)
set +e
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/UPDATETO.Tests.dll | tee "$log"
rc=${PIPESTATUS[0]}
set -e
awk -F'[:,] *' '/Total:/ { print "xunit: " $2 - $4 - $6 - $8 " passed, " $4 + $6 " failed" }' "$log"
exit "$rc"
