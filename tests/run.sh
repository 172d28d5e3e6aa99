#!/usr/bin/env bash
# Builds every project and runs the xunit tests under Mono and Xvfb, each test class in a runner
# process of its own (the app's windows, timers and threads stay apart).
# Prints "N passed, N failed" and exits non-zero on any failure.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build tests/Tests.vbproj -c Release -v q -clp:NoSummary -nologo
RUNNER="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
OUT=tests/bin/Release/net48
LOG=$(mktemp)
PASSED=0; FAILED=0
for CLASS in $(grep -l "<Fact" -r tests --include=*.vb | xargs grep -h -oP "^Public Class \K\w+" | sort -u); do
    set +e
    timeout 600 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" "$OUT/Tests.dll" -class "$CLASS" -parallel none -noshadow -noappdomain > "$LOG" 2>&1
    RC=$?
    set -e
    grep -a -v "^\s*at \|FATAL UNHANDLED\|exception inside UnhandledException" "$LOG" | grep -a -v "^\s*$" || true
    LINE=$(grep -a -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" "$LOG" | tail -1 || true)
    if [ -z "$LINE" ]; then echo "$CLASS: runner ended without a summary (exit $RC)"; FAILED=$((FAILED + 1)); continue; fi
    TOTAL=$(echo "$LINE" | sed -E 's/.*Total: ([0-9]+).*/\1/')
    ERR=$(echo "$LINE" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
    FAIL=$(echo "$LINE" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
    SKIP=$(echo "$LINE" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
    PASSED=$((PASSED + TOTAL - FAIL - SKIP)); FAILED=$((FAILED + FAIL + ERR))
done
echo "$PASSED passed, $FAILED failed"
[ "$FAILED" -eq 0 ] && [ "$PASSED" -gt 0 ]
