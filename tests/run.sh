#!/bin/bash
# Builds RenroNo and runs its tests under Mono and Xvfb on a fresh copy of the baseline machine.
set -e
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
MACHINE="$(mktemp -d /tmp/renrono-test.XXXXXX)"
bash "$ROOT/stubs/machine/setup.sh" "$MACHINE"
# The tests' own directory listens on 3899, which the test machine's registry names.
sed -i 's/>3890</>3899</' "$MACHINE/registry/LocalMachine/software/dalroto/cclucs/values.xml"
bash "$ROOT/stubs/ldap/start-ldap.sh" --generate-users > "$MACHINE/users.ldif"
bash "$ROOT/stubs/ldap/start-ldap.sh" --ldif "$MACHINE/users.ldif" "$MACHINE/ldap" 3899 >/dev/null
trap 'bash "$ROOT/stubs/ldap/start-ldap.sh" --stop "$MACHINE/ldap"' EXIT
mapfile -t VARS < "$MACHINE/env"
env "${VARS[@]}" LDAP_DATA="$MACHINE/ldap" RENRONO_MACHINE="$MACHINE" xvfb-run -a dotnet test "$ROOT/tests/RenroNo.Tests" "$@"
