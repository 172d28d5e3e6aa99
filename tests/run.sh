#!/usr/bin/env bash
# Builds every project and runs the xunit tests under Mono and Xvfb.
# Prints "N passed, N failed" and exits non-zero on any failure.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build tests/Tests.vbproj -c Release -v q -clp:NoSummary -nologo
RUNNER="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
OUT=tests/bin/Release/net48
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" "$OUT/Tests.dll" -parallel none -noshadow -noappdomain 2>&1 | tee /tmp/xunit-out.txt
RC=${PIPESTATUS[0]}
set -e
LINE=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" /tmp/xunit-out.txt | tail -1 || true)
if [ -z "$LINE" ]; then echo "0 passed, 1 failed"; exit 1; fi
TOTAL=$(echo "$LINE" | sed -E 's/.*Total: ([0-9]+).*/\1/')
ERR=$(echo "$LINE" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
FAIL=$(echo "$LINE" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
SKIP=$(echo "$LINE" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
echo "$((TOTAL - FAIL - SKIP)) passed, $((FAIL + ERR)) failed"
[ "$RC" -eq 0 ] && [ "$FAIL" -eq 0 ] && [ "$ERR" -eq 0 ]
