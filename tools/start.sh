#!/usr/bin/env bash
# Starts the program against the sample database: tools/start.sh [1]   (1 = 統一伝票 mode)
set -euo pipefail
cd "$(dirname "$0")/.."
tools/db.sh start
dotnet build src/H0501QF.vbproj -v q -nologo
export MONO_IOMAP=all
exe=src/bin/Debug/net48/H0501QF.exe
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe" "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$exe" "$@"
