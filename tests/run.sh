#!/usr/bin/env bash
# Builds everything and runs all tests under Mono with a virtual display.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
out=$(mktemp)
status=0
MONO_IOMAP=all xvfb-run -a mono "$HOME/.nuget/packages/nunit.consolerunner/3.22.0/tools/nunit3-console.exe" \
  tests/bin/Debug/net48/Tests.dll --inprocess --noresult "$@" | tee "$out" || status=$?
sed -n 's/.*Test Count: [0-9]*, Passed: \([0-9]*\), Failed: \([0-9]*\).*/\1 passed, \2 failed/p' "$out"
rm -f "$out"
exit $status
