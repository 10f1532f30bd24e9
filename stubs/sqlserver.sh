#!/usr/bin/env bash
# Stand-in for SQL Server: Debian's MariaDB on 127.0.0.1:1433, with an empty database named master
# (the page connects to it) and a login sa with every right (SQL Server's sysadmin) whose password
# is the setting SQL_SA_PASSWORD. The OleDb stand-in (stubs/OleDb) talks to it.
# Usage: stubs/sqlserver.sh start|stop. Data, log and PID live in $RUN_DIR (default .run/).
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
run=${RUN_DIR:-$root/.run}
data=$run/mariadb
mkdir -p "$run"

case "${1:-start}" in
start)
    : "${SQL_SA_PASSWORD:?set SQL_SA_PASSWORD to the password of the sa login}"
    rm -rf "$data"
    mariadb-install-db --no-defaults --user=root --datadir="$data" --auth-root-authentication-method=socket \
        --skip-test-db >"$run/mariadb-install.log" 2>&1
    mariadbd --no-defaults --user=root --datadir="$data" --bind-address=127.0.0.1 --port=1433 \
        --socket="$data/mysqld.sock" --skip-name-resolve >"$run/mariadb.log" 2>&1 &
    echo $! >"$run/mariadb.pid"
    for _ in $(seq 100); do
        mariadb-admin --socket="$data/mysqld.sock" ping >/dev/null 2>&1 && break
        sleep 0.2
    done
    mariadb --socket="$data/mysqld.sock" -u root <<SQL
CREATE DATABASE master;
CREATE USER 'sa'@'%' IDENTIFIED BY '${SQL_SA_PASSWORD//\'/\'\'}';
GRANT ALL PRIVILEGES ON *.* TO 'sa'@'%' WITH GRANT OPTION;
SQL
    ;;
stop)
    if [ -f "$run/mariadb.pid" ]; then
        kill "$(cat "$run/mariadb.pid")" 2>/dev/null || true
        rm -f "$run/mariadb.pid"
    fi
    ;;
esac
