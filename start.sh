#!/usr/bin/env bash
# Builds BulkPWEdit, starts its stand-ins and runs it under Mono (under Xvfb when there is no display).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
bash "$here/stubs/start-standins.sh"
dotnet build "$here/src/BulkPWEdit.vbproj" -nologo -v q
export MONO_IOMAP=all PGHOSTADDR=127.0.0.2 PATH="$here/stubs/bin:$PATH"
cd "$here/src/bin/Debug"
if [ -n "${DISPLAY:-}" ]; then exec mono BulkPWEdit.exe; else exec xvfb-run -a mono BulkPWEdit.exe; fi
