#!/usr/bin/env bash
# Builds BulkPWEdit and runs all its tests against the stand-ins (see README).
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
bash "$here/stubs/start-standins.sh"
export MONO_IOMAP=all PGHOSTADDR=127.0.0.2 PATH="$here/stubs/bin:$PATH"
xvfb-run -a dotnet test "$here/tests/BulkPWEdit.Tests/BulkPWEdit.Tests.vbproj" -nologo
