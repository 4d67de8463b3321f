#!/usr/bin/env bash
# Starts what Magister needs on this machine, each only if it is not already running:
# MariaDB on 127.0.0.1:3307 with the schema src/magister.sql (empty sql_mode), the local SMTP
# server (Debian's python3-aiosmtpd) on 127.0.0.1:2525 keeping the mails it receives in a Maildir,
# and the geocoding stand-in (stubs/Geocoder) on 127.0.0.1:8089.
# State lives under $MAGISTER_STATE (default /tmp/magister): db/, mail/, logs.
set -e
top=$(cd "$(dirname "$0")/.." && pwd)
state=${MAGISTER_STATE:-/tmp/magister}
mkdir -p "$state/mail/cur" "$state/mail/new" "$state/mail/tmp"

port_open() { (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null; }
wait_port() { for _ in $(seq 1 60); do port_open "$1" && return 0; sleep 0.5; done; echo "port $1 did not open" >&2; return 1; }

if ! port_open 3307; then
  if [ ! -d "$state/db/mysql" ]; then
    mariadb-install-db --user=root --datadir="$state/db" --auth-root-authentication-method=normal >"$state/db-install.log" 2>&1
  fi
  mariadbd --user=root --datadir="$state/db" --socket="$state/mysql.sock" --port=3307 \
    --bind-address=127.0.0.1 --sql-mode= >"$state/mariadb.log" 2>&1 &
  wait_port 3307
  mariadb --socket="$state/mysql.sock" -uroot < "$top/src/magister.sql"
fi

if ! port_open 2525; then
  /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$state/mail" >"$state/smtp.log" 2>&1 &
  wait_port 2525
fi

geocoder="$top/stubs/Geocoder/bin/Debug/net48/Geocoder.exe"
if ! port_open 8089 && [ -f "$geocoder" ]; then
  mono "$geocoder" 8089 "$top/stubs/Geocoder/gazetteer.txt" >"$state/geocoder.log" 2>&1 &
  wait_port 8089
fi
