#!/usr/bin/env bash
# MariaDB for the web application: own datadir $RUN/mariadb, 127.0.0.1:3307, socket $RUN/mariadb.sock.
# Each start (re)creates database Control from Control/src/App_Data/schema.sql; user control/control.
#   bash scripts/svc/10-mariadb.sh start|stop      (ROOT = repo root, RUN = state dir)
. "$(dirname "$0")/../svc-common.sh"
DATA=$RUN/mariadb
SOCK=$RUN/mariadb.sock
PID=$RUN/mariadb.pid
LOG=$RUN/mariadb.log
SCHEMA=$ROOT/Control/src/App_Data/schema.sql

sql() { mariadb --no-defaults --socket="$SOCK" -uroot --default-character-set=utf8mb4 "$@"; }

case $1 in
start)
  if ! alive "$PID"; then
    if [ ! -d "$DATA/mysql" ]; then
      mariadb-install-db --no-defaults --datadir="$DATA" --user=root --skip-test-db \
        --auth-root-authentication-method=socket >"$RUN/mariadb-install.log" 2>&1 \
        || { echo "mariadb-install-db failed, see $RUN/mariadb-install.log"; exit 1; }
    fi
    rm -f "$SOCK"
    nohup mysqld --no-defaults --user=root --datadir="$DATA" --socket="$SOCK" --pid-file="$PID" \
      --port=3307 --bind-address=127.0.0.1 --skip-name-resolve --log-error="$LOG" \
      --character-set-server=utf8mb4 --collation-server=utf8mb4_unicode_ci \
      --innodb-buffer-pool-size=32M >/dev/null 2>&1 </dev/null &
    for n in $(seq 1 300); do
      mariadb-admin --no-defaults --socket="$SOCK" -uroot ping >/dev/null 2>&1 && break
      [ $n = 300 ] && { echo "MariaDB did not start, see $LOG"; exit 1; }
      sleep 0.1
    done
  fi
  sql -e "DROP DATABASE IF EXISTS Control;
          CREATE DATABASE Control CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci;
          CREATE USER IF NOT EXISTS 'control'@'%' IDENTIFIED BY 'control';
          CREATE USER IF NOT EXISTS 'control'@'localhost' IDENTIFIED BY 'control';
          GRANT ALL ON Control.* TO 'control'@'%';
          GRANT ALL ON Control.* TO 'control'@'localhost';" \
    && sql Control <"$SCHEMA" \
    || { echo "loading $SCHEMA failed"; exit 1; }
  echo "MariaDB on 127.0.0.1:3307 (socket $SOCK, log $LOG), database Control loaded"
  ;;
stop)
  if alive "$PID"; then
    p=$(cat "$PID")
    mariadb-admin --no-defaults --socket="$SOCK" -uroot shutdown >/dev/null 2>&1 || kill "$p" 2>/dev/null
    for n in $(seq 1 100); do kill -0 "$p" 2>/dev/null || break; sleep 0.1; done
  fi
  rm -f "$PID"
  exit 0
  ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
