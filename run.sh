#!/usr/bin/env bash
# Builds Back end and runs it with the hosts it needs, on loopback (see README.md).
#   ./run.sh test      build everything, start the hosts, run every test, stop the hosts
#   ./run.sh xloader   start the SQL Server stand-in if it is not running, then XLoader
#   ./run.sh example   start MariaDB and the SMTP server, then LannoNia's example
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
work=$(mktemp -d)
pids=()
stop() {
  for pid in "${pids[@]}"; do kill "$pid" 2>/dev/null || true; done
  wait 2>/dev/null || true
  rm -rf "$work"
}
trap stop EXIT

wait_for() { # <what> <test command...>: up to 30 s
  local what=$1; shift
  for _ in $(seq 150); do "$@" 2>/dev/null && return 0; sleep 0.2; done
  echo "$what did not start" >&2; return 1
}
port_open() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

start_xvfb() {
  if [ -z "${DISPLAY:-}" ]; then
    Xvfb :99 -nolisten tcp >"$work/xvfb.log" 2>&1 & pids+=($!)
    export DISPLAY=:99
    wait_for Xvfb test -e /tmp/.X11-unix/X99
  fi
}
start_sqlserver() { # <database file>
  if port_open 1433; then echo "Port 1433 is in use: stop the SQL Server stand-in that runs there." >&2; return 1; fi
  mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe "$1" 001_XLoader/src/schema.sql >"$work/sqlserver.log" 2>&1 & pids+=($!)
  wait_for "The SQL Server stand-in" port_open 1433
}
start_mariadb() { # database lannonia, user lannonia, on 127.0.0.1:3306
  mariadb-install-db --no-defaults --datadir="$work/mariadb" --user="$(id -un)" >"$work/mariadb.log" 2>&1
  mariadbd --no-defaults --datadir="$work/mariadb" --socket="$work/mariadb.sock" --user="$(id -un)" \
    --bind-address=127.0.0.1 --port=3306 --skip-name-resolve >>"$work/mariadb.log" 2>&1 & pids+=($!)
  wait_for MariaDB test -S "$work/mariadb.sock"
  mariadb --no-defaults -S "$work/mariadb.sock" -u root -e "CREATE DATABASE lannonia;
    CREATE USER lannonia@'127.0.0.1' IDENTIFIED BY 'lannonia'; GRANT ALL ON lannonia.* TO lannonia@'127.0.0.1';"
}
start_smtp() { # keeps what arrives in the Maildir $LANNONIA_MAILDIR
  export LANNONIA_MAILDIR=$work/mail
  # Mono's System.Web.Mail ends a body's lines with a bare LF, so aiosmtpd's RFC 5321 limit of
  # 1000 bytes a line would count a whole stack trace as one line: the limit is lifted here.
  /usr/bin/python3 -c 'import sys; from aiosmtpd.smtp import SMTP; SMTP.line_length_limit = 1 << 20
from aiosmtpd.main import main; main(sys.argv[1:])' -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "$LANNONIA_MAILDIR" \
    >"$work/smtp.log" 2>&1 & pids+=($!)
  wait_for "The SMTP server" port_open 25
}

case "${1:-}" in
  test)
    dotnet build Backend.slnx
    export MONO_EVENTLOG_TYPE=local:$work/eventlog
    start_xvfb; start_sqlserver "$work/xloader.db"; start_mariadb; start_smtp
    # XLoader keeps its settings under $HOME/.mono/registry: the tests get a home of their own.
    mkdir "$work/home" "$work/tmp"
    HOME=$work/home TMPDIR=$work/tmp timeout 1200 dotnet test Backend.slnx --no-build
    ;;
  xloader)
    dotnet build -v q --nologo -clp:ErrorsOnly 001_XLoader/src/XLoader.vbproj
    dotnet build -v q --nologo -clp:ErrorsOnly stubs/SqlServer/SqlServer.vbproj
    start_xvfb; port_open 1433 || start_sqlserver stubs/SqlServer/xloader.db
    (cd 001_XLoader/src/bin/Debug/net48 && mono XLoader.exe)
    ;;
  example)
    dotnet build -v q --nologo -clp:ErrorsOnly 002_LannoNia/example/Example.vbproj
    start_mariadb; start_smtp
    (cd 002_LannoNia/example/bin/Debug/net48 && mono Example.exe)
    echo "Mail received:"; cat "$LANNONIA_MAILDIR"/new/*
    ;;
  *) echo "usage: $0 test|xloader|example" >&2; exit 2 ;;
esac
