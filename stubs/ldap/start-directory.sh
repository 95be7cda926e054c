#!/bin/bash
# Stand-in for the domain controller (Active Directory is not here).
# Starts Debian's slapd on 127.0.0.1:389 with a private configuration and
# database (nothing from /etc/ldap's system config or the packaged database):
# the root DSE names CN=Configuration,DC=example,DC=com, and one Autodiscover
# service connection point lives under it. Anonymous read. Must run as root
# (port 389, /etc/hosts).
#
# Usage:  start-directory.sh [start] [--no-scp]   start (or restart) slapd
#         start-directory.sh stop                 stop it
# Env:    DIRECTORY_RUN_DIR  run folder (default /tmp/directory-standin)
#         DIRECTORY_NO_SCP=1 same as --no-scp
#
# Mono's System.DirectoryServices takes everything after "LDAP://" as the
# host name when there is no "/": "LDAP://RootDSE" connects to host "RootDSE"
# and reads the entry with the empty DN (the root DSE), and
# "LDAP://CN=Configuration,DC=example,DC=com" connects to a host of that name
# with an empty base DN. So both names go to 127.0.0.1 in /etc/hosts, and
# slapd's defaultsearchbase turns the empty base into the configuration context.
set -euo pipefail

HERE=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
RUN=${DIRECTORY_RUN_DIR:-/tmp/directory-standin}
CONFIG_NC="CN=Configuration,DC=example,DC=com"
HOSTS_MARK="# directory stand-in (stubs/ldap)"

action=start
no_scp=${DIRECTORY_NO_SCP:-0}
for arg in "$@"; do
	case $arg in
		start|stop) action=$arg ;;
		--no-scp) no_scp=1 ;;
		*) echo "usage: $0 [start [--no-scp] | stop]" >&2; exit 2 ;;
	esac
done

stop_slapd() {
	local pid
	pid=$(cat "$RUN/slapd.pid" 2>/dev/null || true)
	if [ -n "$pid" ] && [ "$(cat /proc/$pid/comm 2>/dev/null)" = slapd ]; then
		kill "$pid"
		for _ in $(seq 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
		echo "slapd stopped (pid $pid)"
	elif [ "$action" = stop ]; then
		echo "slapd not running"
	fi
	rm -f "$RUN/slapd.pid"
}

if [ "$action" = stop ]; then
	stop_slapd
	exit 0
fi

stop_slapd

# Map the two "host names" the caller's LDAP paths produce; replace our old line
# rather than add another. (Written in place: /etc/hosts may be a mount point.)
hosts_line="127.0.0.1 RootDSE $CONFIG_NC $HOSTS_MARK"
hosts_new=$( (grep -vF "$HOSTS_MARK" /etc/hosts || true); echo "$hosts_line")
printf '%s\n' "$hosts_new" > /etc/hosts

# Fresh config and database on every start.
rm -rf "$RUN/db"
mkdir -p "$RUN/db"
sed -e "s|@HERE@|$HERE|g" -e "s|@RUN@|$RUN|g" "$HERE/slapd.conf.in" > "$RUN/slapd.conf"
data=("$HERE/base.ldif")
[ "$no_scp" = 1 ] || data+=("$HERE/scp.ldif")
for f in "${data[@]}"; do cat "$f"; echo; done | slapadd -q -f "$RUN/slapd.conf" -b "$CONFIG_NC"

slapd -f "$RUN/slapd.conf" -h "ldap://127.0.0.1:389/"
for _ in $(seq 50); do [ -s "$RUN/slapd.pid" ] && break; sleep 0.1; done
[ -s "$RUN/slapd.pid" ] || { echo "slapd did not start" >&2; exit 1; }
echo "slapd started (pid $(cat "$RUN/slapd.pid")) on ldap://127.0.0.1:389, scp=$([ "$no_scp" = 1 ] && echo no || echo yes), pid file $RUN/slapd.pid"
