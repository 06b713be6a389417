#!/usr/bin/env bash
# Builds everything and runs all tests under Mono with a virtual display.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
MONO_IOMAP=all xvfb-run -a mono "$HOME/.nuget/packages/nunit.consolerunner/3.22.0/tools/nunit3-console.exe" \
  tests/bin/Debug/net48/Tests.dll --inprocess --noresult "$@"
