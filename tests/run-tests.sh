#!/usr/bin/env bash
# Builds the program and runs the tests under Xvfb and Mono, with MariaDB on 127.0.0.1:3306 and
# pyftpdlib on 127.0.0.1:2121 (user hoover, password hoover) started here for the run.
set -u
cd "$(dirname "$0")"
export HOOVER_DB_PORT=${HOOVER_DB_PORT:-3306} HOOVER_FTP_PORT=${HOOVER_FTP_PORT:-2121}
export HOOVER_FTP_ROOT=${HOOVER_FTP_ROOT:-/tmp/hoover-ftp} MONO_IOMAP=all
# The test host runs from the SDK's folder, so Mono is told where the kernel32 stand-in lies.
export LD_LIBRARY_PATH="$PWD/bin/Debug/net48${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
db=/tmp/hoover-db
rm -rf "$db" "$HOOVER_FTP_ROOT" && mkdir -p "$db" "$HOOVER_FTP_ROOT"
mariadb-install-db --no-defaults --user=root --datadir="$db/data" >"$db/install.log" 2>&1 || { cat "$db/install.log"; exit 1; }
mariadbd --no-defaults --user=root --datadir="$db/data" --socket="$db/sock" --pid-file="$db/pid" \
  --port="$HOOVER_DB_PORT" --bind-address=127.0.0.1 --skip-log-error --innodb-flush-log-at-trx-commit=0 >"$db/server.log" 2>&1 &
dbpid=$!
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "$HOOVER_FTP_PORT" -d "$HOOVER_FTP_ROOT" -u hoover -P hoover -w >/tmp/hoover-ftp.log 2>&1 &
ftppid=$!
trap 'kill $dbpid $ftppid 2>/dev/null; wait 2>/dev/null' EXIT
for i in $(seq 60); do mariadb-admin --no-defaults --socket="$db/sock" ping >/dev/null 2>&1 && break; sleep 1; done
mariadb --no-defaults --socket="$db/sock" -e "CREATE USER 'hoover'@'127.0.0.1' IDENTIFIED BY 'hoover'; GRANT ALL ON *.* TO 'hoover'@'127.0.0.1';" || exit 1
xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test "$@"
