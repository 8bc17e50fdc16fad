#!/bin/bash
# Starts RenroNo under Mono with its stand-ins (non-Windows): the baseline machine (a working copy
# in $RENRONO_MACHINE, default /tmp/renrono-machine; delete it to start afresh, or name another),
# the License Server directory (slapd on 127.0.0.1 at the registry's LDAPPort, 3890) and the host programs in stubs/bin. Arguments go to the program
# (Logging, User-Mode or Licenses select that tab).
set -e
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
MACHINE="${RENRONO_MACHINE:-/tmp/renrono-machine}"
dotnet build "$ROOT/src/RenroNo.vbproj" -nologo -v q
bash "$ROOT/stubs/machine/setup.sh" "$MACHINE"
# The directory listens on the port that the machine's registry names as LDAPPort.
PORT=$(sed -n '/name="LDAPPort"/{n;s/[^0-9]//g;p}' "$MACHINE/registry/LocalMachine/software/dalroto/cclucs/values.xml")
bash "$ROOT/stubs/ldap/start-ldap.sh" --stop "$MACHINE/ldap" 2>/dev/null || true
if [ -e "$MACHINE/ldap" ]; then
    bash "$ROOT/stubs/ldap/start-ldap.sh" "$MACHINE/ldap" $PORT >/dev/null
else
    bash "$ROOT/stubs/ldap/start-ldap.sh" --generate-users > "$MACHINE/users.ldif"
    bash "$ROOT/stubs/ldap/start-ldap.sh" --ldif "$MACHINE/users.ldif" "$MACHINE/ldap" $PORT >/dev/null
fi
cd "$ROOT/src/bin/Debug/net48"
mapfile -t VARS < "$MACHINE/env"
exec env "${VARS[@]}" PATH="$ROOT/stubs/bin:$MACHINE/bin:$PATH" mono RenroNo.exe "$@"
