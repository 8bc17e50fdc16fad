#!/bin/bash
# Starts RenroNo under Mono with its stand-ins (non-Windows): the baseline machine (a working copy
# in $RENRONO_MACHINE, default /tmp/renrono-machine; delete it to start afresh, or name another),
# the License Server directory and the host programs in stubs/bin. Arguments go to the program
# (Logging, User-Mode or Licenses select that tab).
set -e
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
MACHINE="${RENRONO_MACHINE:-/tmp/renrono-machine}"
dotnet build "$ROOT/src/RenroNo.vbproj" -nologo -v q
bash "$ROOT/stubs/machine/setup.sh" "$MACHINE"
cd "$ROOT/src/bin/Debug/net48"
mapfile -t VARS < "$MACHINE/env"
exec env "${VARS[@]}" PATH="$ROOT/stubs/bin:$PATH" mono RenroNo.exe "$@"
