#!/usr/bin/env bash
# Builds the program and its tests, starts the SQL Server stand-in on a fresh data folder and
# runs the tests under a fresh Xvfb with Mono, in Turkish; ends with "N passed, N failed".
set -uo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
cd "$top"
export STANDIN_DATA=$(mktemp -d /var/tmp/standin-test.XXXXXX)
export STANDIN_PGPORT=${STANDIN_PGPORT:-5434}
chmod 755 "$STANDIN_DATA"
pkill -f SqlServerStandIn.dll 2>/dev/null && sleep 1
cleanup() {
  pkill -f SqlServerStandIn.dll
  runuser -u postgres -- "$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)/pg_ctl" -D "$STANDIN_DATA/pg" -m fast stop >/dev/null 2>&1
  [ -n "${xvfb:-}" ] && kill "$xvfb" 2>/dev/null
  rm -rf "$STANDIN_DATA"
}
trap cleanup EXIT
bash stubs/start-sqlserver.sh || exit 1
Xvfb -displayfd 1 -screen 0 1280x1024x24 >"$STANDIN_DATA/display" 2>/dev/null &
xvfb=$!
for i in $(seq 30); do [ -s "$STANDIN_DATA/display" ] && break; sleep 1; done
[ -s "$STANDIN_DATA/display" ] || { echo "Xvfb did not start"; echo "0 passed, 1 failed"; exit 1; }
export DISPLAY=:$(head -1 "$STANDIN_DATA/display")
dotnet build tests/WindowsApplication1.Tests.vbproj -nologo -v q || exit 1
runner=$(find ~/.nuget/packages/xunit.runner.console -name xunit.console.exe -path '*net48*' | sort | tail -1)
LANG=tr_TR.UTF-8 MONO_IOMAP=all mono "$runner" tests/bin/Debug/net48/WindowsApplication1.Tests.dll -parallel none -noshadow -noappdomain -xml "$STANDIN_DATA/results.xml" 2>&1 | tee "$STANDIN_DATA/results.txt"
line=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$STANDIN_DATA/results.txt" | tail -1)
total=$(echo "$line" | sed 's/Total: \([0-9]*\).*/\1/')
errors=$(echo "$line" | sed 's/.*Errors: \([0-9]*\).*/\1/')
failed=$(echo "$line" | sed 's/.*Failed: \([0-9]*\).*/\1/')
skipped=$(echo "$line" | sed 's/.*Skipped: \([0-9]*\).*/\1/')
[ -z "$line" ] && { echo "0 passed, 1 failed"; exit 1; }
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$((failed + errors))" -eq 0 ]
