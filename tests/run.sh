#!/usr/bin/env bash
# Builds the add-in, the Excel stand-in, the host and the tests, then runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build stubs/ExcelHost -nologo -v q
dotnet build stubs/WebServices -nologo -v q
dotnet build tests/VelnoMex.Tests -nologo -v q
# The web services' stand-in (loopback only; forum.example and www.gridhelper.example map to 127.0.0.1 in /etc/hosts),
# with a fresh data folder, for the length of the test run.
export WEBSERVICES_DATA=$(mktemp -d)
timeout 1800 mono out/WebServices.exe 80 "$WEBSERVICES_DATA" >"$WEBSERVICES_DATA.log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null; rm -rf "$WEBSERVICES_DATA" "$WEBSERVICES_DATA.log"' EXIT
for _ in $(seq 50); do grep -q listening "$WEBSERVICES_DATA.log" && break; sleep 0.2; done
grep -q listening "$WEBSERVICES_DATA.log" || { cat "$WEBSERVICES_DATA.log"; echo "The web services' stand-in did not start (port 80 taken, or not root?)"; exit 1; }
runner=$(dotnet msbuild tests/VelnoMex.Tests -t:PrintRunner -nologo | tail -1 | xargs)
log=$(mktemp)
set +e
timeout 1500 xvfb-run -a -s "-screen 0 1600x1000x24" mono "$runner" tests/VelnoMex.Tests/bin/Debug/net48/VelnoMex.Tests.dll -noshadow -verbose "$@" 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
set -e
# The plain closing line: N passed, N failed.
sed -nE 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/p' "$log" | tail -1 |
  awk '{ printf "%d passed, %d failed, %d skipped\n", $1-$2-$3-$4, $2+$3, $4 }'
exit $rc
