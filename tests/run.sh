#!/bin/bash
# Builds RenroNo and runs its tests under Mono and Xvfb on a fresh copy of the baseline machine.
set -e
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
MACHINE="$(mktemp -d /tmp/renrono-test.XXXXXX)"
bash "$ROOT/stubs/machine/setup.sh" "$MACHINE"
# The tests' own directory listens on a free port from 3899 on, which the test machine's registry names
# (LDAPPort, and LicenseServerPort for the License Server).
PORT=3899
while (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null; do PORT=$((PORT + 1)); done
sed -i "s/>3890</>$PORT</" "$MACHINE/registry/LocalMachine/software/dalroto/cclucs/values.xml" "$MACHINE/registry/LocalMachine/software/dalroto/licensing/values.xml"
bash "$ROOT/stubs/ldap/start-ldap.sh" --generate-users > "$MACHINE/users.ldif"
bash "$ROOT/stubs/ldap/start-ldap.sh" --ldif "$MACHINE/users.ldif" "$MACHINE/ldap" $PORT >/dev/null
trap 'bash "$ROOT/stubs/ldap/start-ldap.sh" --stop "$MACHINE/ldap"' EXIT
mapfile -t VARS < "$MACHINE/env"
env "${VARS[@]}" PATH="$ROOT/stubs/bin:$MACHINE/bin:$PATH" LDAP_DATA="$MACHINE/ldap" RENRONO_MACHINE="$MACHINE" xvfb-run -a dotnet test "$ROOT/tests/RenroNo.Tests" "$@"
