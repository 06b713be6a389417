#!/usr/bin/env bash
# Starts the help viewer as the host application would, with the BusHelpWs stand-in on
# 127.0.0.1:$HELP_PORT (default 8731) as its online guide. Arguments: none, one context page, or
# three candidate pages. The service stops when the viewer closes (or on Ctrl+C).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build stubs/Launcher/Launcher.vbproj -nologo -v q
dotnet build stubs/BusHelpWs/BusHelpWs.vbproj -nologo -v q
PORT="${HELP_PORT:-8731}"
mono stubs/BusHelpWs/bin/Debug/net48/BusHelpWs.exe "$PORT" stubs/guide/Help &
SERVER=$!
trap 'kill $SERVER 2>/dev/null' EXIT
for _ in $(seq 50); do (exec 3<>"/dev/tcp/127.0.0.1/$PORT") 2>/dev/null && break; sleep 0.1; done
export HELP_REMOTE_URL="http://127.0.0.1:$PORT/BusHelpWs/BusHelpWs.asmx"
MONO_IOMAP=all mono stubs/Launcher/bin/Debug/net48/HelpViewer.exe "$@"
