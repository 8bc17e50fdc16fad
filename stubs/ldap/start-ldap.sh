#!/usr/bin/env bash
# start-ldap.sh: stands in for the DalroTo License Server's directory (AD LDS on Windows) on
# non-Windows builds only. Starts Debian's OpenLDAP slapd by hand on 127.0.0.1 with the schema in
# dalroto.schema: suffix DC=DalroTo, container CN=Users,DC=DalroTo, anonymous read and write.
# It installs nothing: it expects the Debian packages slapd and ldap-utils (installed with debconf
# "slapd slapd/no_configuration boolean true", so that no system server is set up or started).
#
# Usage:
#   start-ldap.sh [--port PORT] [--ldif FILE] DATADIR      (also: start-ldap.sh DATADIR [PORT] [FILE])
#       Starts slapd for the directory kept in DATADIR (created if missing), listening on
#       ldap://127.0.0.1:PORT/ (PORT: the argument, else $LDAP_PORT, else 3890). A new DATADIR gets
#       DC=DalroTo and CN=Users,DC=DalroTo; FILE (entries below them) is then loaded with slapadd
#       before the start, its relative dates resolved (see --resolve). An existing DATADIR keeps
#       its entries, so changes last across a stop and start. Returns once slapd answers.
#   start-ldap.sh --stop DATADIR
#       Stops the slapd started for DATADIR (its pid file), and waits until it is gone.
#   start-ldap.sh --resolve FILE
#       Prints FILE with each value "{{today-Nd HH:MM}}" (or today+Nd) replaced by that day and
#       time in GeneralizedTime, the clock value tagged Z as the program writes DateTime.Now; pipe
#       it to ldapadd -x -H ldap://127.0.0.1:PORT to add entries to a running directory.
#   start-ldap.sh --generate-users [COUNT]
#       Prints the sample directory (COUNT users, default 120) with relative dates; the start
#       command and tests/run.sh load it from the machine's users.ldif.
set -euo pipefail

HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
SUFFIX="DC=DalroTo"
USERS="CN=Users,DC=DalroTo"
SYSSCHEMA=/etc/ldap/schema

die() { echo "start-ldap.sh: $*" >&2; exit 1; }

# --resolve: relative dates -> GeneralizedTime, day arithmetic from today's noon (safe across DST).
resolve() {
    local file="$1" line noon day
    noon=$(date -d "$(date +%F) 12:00" +%s)
    while IFS= read -r line || [[ -n "$line" ]]; do
        if [[ "$line" =~ ^(.*)\{\{today([+-][0-9]+)d\ ([0-9]{2}):([0-9]{2})\}\}(.*)$ ]]; then
            printf -v day '%(%Y%m%d)T' $((noon + ${BASH_REMATCH[2]} * 86400))
            line="${BASH_REMATCH[1]}${day}${BASH_REMATCH[3]}${BASH_REMATCH[4]}00Z${BASH_REMATCH[5]}"
        fi
        printf '%s\n' "$line"
    done < "$file"
}

# objectSid in binary form (revision 1, authority 5, sub-authorities little-endian), base64.
sid_base64() {
    local fmt='\x01\x05\x00\x00\x00\x00\x00\x05' v
    for v in "$@"; do
        fmt+=$(printf '\\x%02x\\x%02x\\x%02x\\x%02x' $((v & 255)) $((v >> 8 & 255)) $((v >> 16 & 255)) $((v >> 24 & 255)))
    done
    printf "$fmt" | base64 -w0
}

# --generate-users: the sample directory, deterministic, states as TPUsers groups them.
generate_users() {
    local count="${1:-120}" i first last cn kind days hh mm
    local firsts=(Anna Ben Clara David Eva Felix Greta Hannes Ida Jonas Karla Lukas Mia Noah Olga Paul Rosa Stefan Tina Uwe)
    local lasts=(Bauer Fischer Hoffmann Klein Koch Lange Meyer Neumann Richter Schmidt Schneider Schulz Wagner Weber Wolf Zimmermann Becker Krause Braun Hartmann)
    cat <<EOF
# users.ldif: sample licensed users for the DalroTo License Server stand-in (non-Windows builds
# only), entries below CN=Users,DC=DalroTo. Made by "start-ldap.sh --generate-users $count".
# Values {{today-Nd HH:MM}} are resolved against the day of loading by start-ldap.sh (--ldif or
# --resolve), so the users enabled "within 28 days" stay within them. Kinds by user number mod 10:
#   1-4 enabled 30+ days ago        5 enabled 0-27 days ago (licence bound)
#   6   disabled, enabled 1-27 days ago (licence still blocked)
#   7   disabled, enabled 30+ days ago  8 disabled, never enabled (no enabled time)
#   9   enabled for DalroTo and MobilePrint, 30+ days ago (every other one MobilePrint only)
#   0   removed: marked for deletion, disabled, enabled 30+ days ago
# Every 17th user has no displayName, users 33 and 77 no objectSid, and three service entries
# without dalroto-tpuserenabled are not DalroTo users (the program's filter leaves them out).

EOF
    for ((i = 1; i <= count; i++)); do
        first=${firsts[$(( (i * 7) % ${#firsts[@]} ))]}
        last=${lasts[$(( (i * 11 + i / 20) % ${#lasts[@]} ))]}
        cn=$(printf '%s.%s%03d' "${first,,}" "${last,,}" "$i")
        kind=$((i % 10))
        hh=$(printf '%02d' $(( 7 + (i * 5) % 11 ))); mm=$(printf '%02d' $(( (i * 13) % 60 )))
        echo "dn: CN=$cn,$USERS"
        echo "objectClass: top"
        echo "objectClass: dalroto-user"
        echo "cn: $cn"
        (( i % 17 == 0 )) || echo "displayName: $first $last"
        echo "dalroto-cclogonname: DALROTO\\$cn"
        (( i == 33 || i == 77 )) || echo "objectSid:: $(sid_base64 21 3623811015 3361044348 30300820 $((1100 + i)))"
        days=$(( 30 + (i * 37) % 370 ))
        case $kind in
            1|2|3|4) echo "dalroto-tpuserenabled: TRUE"
                     echo "dalroto-tpuserenabledtime: {{today-${days}d $hh:$mm}}" ;;
            5)       echo "dalroto-tpuserenabled: TRUE"
                     echo "dalroto-tpuserenabledtime: {{today-$(( (i * 7) % 28 ))d $hh:$mm}}"
                     echo "dalroto-ccismarkedfordeletion: FALSE" ;;
            6)       echo "dalroto-tpuserenabled: FALSE"
                     echo "dalroto-tpuserenabledtime: {{today-$(( 1 + (i * 5) % 27 ))d $hh:$mm}}" ;;
            7)       echo "dalroto-tpuserenabled: FALSE"
                     echo "dalroto-tpuserenabledtime: {{today-${days}d $hh:$mm}}" ;;
            8)       echo "dalroto-tpuserenabled: FALSE" ;;
            9)       if (( i % 20 == 9 )); then echo "dalroto-tpuserenabled: TRUE"; else echo "dalroto-tpuserenabled: FALSE"; fi
                     echo "dalroto-tpmpsenabled: TRUE"
                     echo "dalroto-tpuserenabledtime: {{today-${days}d $hh:$mm}}" ;;
            0)       echo "dalroto-tpuserenabled: FALSE"
                     echo "dalroto-tpuserenabledtime: {{today-${days}d $hh:$mm}}"
                     echo "dalroto-ccismarkedfordeletion: TRUE" ;;
        esac
        echo
    done
    for cn in svc-print svc-backup svc-scan; do
        printf 'dn: CN=%s,%s\nobjectClass: top\nobjectClass: dalroto-user\ncn: %s\ndisplayName: Service account %s\n\n' \
            "$cn" "$USERS" "$cn" "$cn"
    done
}

running_pid() {   # prints the pid of DATADIR's slapd if it runs
    local pidfile="$1/slapd.pid" pid
    [[ -f "$pidfile" ]] || return 1
    pid=$(cat "$pidfile")
    [[ -n "$pid" ]] && kill -0 "$pid" 2>/dev/null && echo "$pid"
}

stop() {
    local dir pid n
    dir="$(realpath -m "$1")"
    pid=$(running_pid "$dir") || { echo "start-ldap.sh: no slapd running for $dir"; return 0; }
    kill "$pid"
    for ((n = 0; n < 100; n++)); do kill -0 "$pid" 2>/dev/null || { echo "slapd stopped ($pid)"; return 0; }; sleep 0.1; done
    die "slapd $pid did not stop"
}

start() {
    local dir="$1" port="$2" ldif="$3" conf pid n
    command -v slapd >/dev/null || [[ -x /usr/sbin/slapd ]] || die "slapd is not installed (Debian packages slapd, ldap-utils)"
    export PATH="$PATH:/usr/sbin"
    [[ "$port" =~ ^[0-9]+$ ]] || die "port must be a number: $port"
    [[ -z "$ldif" || -f "$ldif" ]] || die "no such LDIF file: $ldif"
    mkdir -p "$dir"
    dir="$(realpath "$dir")"
    if pid=$(running_pid "$dir"); then die "slapd already runs for $dir (pid $pid); stop it with --stop first"; fi

    conf="$dir/slapd.conf"
    sed -e "s|@SYSSCHEMA@|$SYSSCHEMA|g" -e "s|@LDAPDIR@|$HERE|g" -e "s|@DATADIR@|$dir|g" \
        "$HERE/slapd.conf.in" > "$conf"
    mkdir -p "$dir/db"
    slaptest -u -f "$conf" >"$dir/slaptest.log" 2>&1 || { cat "$dir/slaptest.log" >&2; die "slapd.conf does not pass slaptest: $conf"; }

    if [[ ! -f "$dir/db/data.mdb" ]]; then
        slapadd -q -f "$conf" -b "$SUFFIX" <<EOF
dn: $SUFFIX
objectClass: top
objectClass: dcObject
objectClass: organization
dc: DalroTo
o: DalroTo

dn: $USERS
objectClass: top
objectClass: container
cn: Users
EOF
        echo "created $SUFFIX and $USERS in $dir"
    fi
    if [[ -n "$ldif" ]]; then
        resolve "$ldif" | slapadd -q -f "$conf" -b "$SUFFIX" || die "slapadd failed on $ldif"
        echo "loaded $(grep -ci '^dn:' "$ldif") entries from $ldif"
    fi

    slapd -f "$conf" -h "ldap://127.0.0.1:$port/" || die "slapd did not start (port $port in use?)"
    for ((n = 0; n < 100; n++)); do
        if ldapsearch -x -LLL -H "ldap://127.0.0.1:$port" -b "$USERS" -s base dn >/dev/null 2>&1; then
            echo "slapd runs (pid $(cat "$dir/slapd.pid")): ldap://127.0.0.1:$port/ suffix $SUFFIX, data $dir"
            echo "program path: LDAP://127.0.0.1:$port/CN=Users;DC=DalroTo"
            return 0
        fi
        sleep 0.1
    done
    die "slapd does not answer on 127.0.0.1:$port"
}

port="${LDAP_PORT:-3890}"
ldif=""
args=()
while (($#)); do
    case "$1" in
        --stop) [[ $# -ge 2 ]] || die "--stop needs DATADIR"; stop "$2"; exit 0 ;;
        --resolve) [[ $# -ge 2 && -f "$2" ]] || die "--resolve needs an LDIF file"; resolve "$2"; exit 0 ;;
        --generate-users) generate_users "${2:-120}"; exit 0 ;;
        --port) [[ $# -ge 2 ]] || die "--port needs a number"; port="$2"; shift 2 ;;
        --ldif) [[ $# -ge 2 ]] || die "--ldif needs a file"; ldif="$2"; shift 2 ;;
        -h|--help) sed -n '2,/^set -euo/p' "${BASH_SOURCE[0]}" | sed -e '$d' -e 's/^# \{0,1\}//'; exit 0 ;;
        -*) die "unknown option $1 (see --help)" ;;
        *) args+=("$1"); shift ;;
    esac
done
((${#args[@]} >= 1 && ${#args[@]} <= 3)) || die "usage: start-ldap.sh [--port PORT] [--ldif FILE] DATADIR (see --help)"
if ((${#args[@]} >= 2)); then port="${args[1]}"; fi
if ((${#args[@]} >= 3)); then ldif="${args[2]}"; fi
start "${args[0]}" "$port" "$ldif"
