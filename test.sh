#!/usr/bin/env bash
# Builds the whole suite (programs, libraries, native stand-ins, tests) and runs every test
# under Xvfb with the start script's environment, one test project after the other (they share
# the registry and the shared memory of one base; -noreset keeps the X server up between them, as a
# reset when the last client leaves can refuse the next project's first connection). Ends with the
# line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
dotnet build ScanSuite.sln -nologo -v:minimal || exit 1
export SUITE_BASE=${SUITE_BASE:-$PWD/run/test}
rm -rf "$SUITE_BASE"
. ./run.sh
log=$(mktemp)
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" \
  dotnet test ScanSuite.sln --no-build -nologo -m:1 --blame-hang-timeout 5m 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
awk '/^(Passed|Failed)!/ { for (i = 1; i <= NF; i++) { if ($i == "Passed:") p += $(i+1); if ($i == "Failed:") f += $(i+1) } }
     END { printf "%d passed, %d failed\n", p, f }' "$log"
rm -f "$log"
exit $rc
