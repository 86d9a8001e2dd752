#!/bin/bash
# Private MariaDB for H0501QF (no systemd): 127.0.0.1:${DBPORT:-33061}, data and socket under $DBDIR (default <repo>/.db).
# tools/db.sh [start]  start (if not running) and, when the database is missing, create it and load db/*.sql
# tools/db.sh reload   drop the database and load db/schema.sql and db/sample.sql again
# tools/db.sh stop     stop the server started here
set -e
ROOT=$(cd "$(dirname "$0")/.." && pwd)
D=${DBDIR:-$ROOT/.db}
mkdir -p "$D/run"
D=$(cd "$D" && pwd)
SOCK=$D/run/mysqld.sock
sql() { mariadb --no-defaults -uroot --socket="$SOCK" --default-character-set=utf8mb4 "$@"; }
up() { mariadb-admin --no-defaults -uroot --socket="$SOCK" ping >/dev/null 2>&1; }

load() {
  sql -e "DROP DATABASE IF EXISTS h0501qf; CREATE DATABASE h0501qf CHARACTER SET utf8mb4;
    CREATE USER IF NOT EXISTS 'h0501qf'@'127.0.0.1' IDENTIFIED BY 'h0501qf';
    CREATE USER IF NOT EXISTS 'h0501qf'@'localhost' IDENTIFIED BY 'h0501qf';
    GRANT ALL PRIVILEGES ON h0501qf.* TO 'h0501qf'@'127.0.0.1';
    GRANT ALL PRIVILEGES ON h0501qf.* TO 'h0501qf'@'localhost';"
  sql h0501qf < "$ROOT/db/schema.sql"
  sql h0501qf < "$ROOT/db/sample.sql"
  echo "h0501qf loaded"
}

case "${1:-start}" in
stop)
  up && mariadb-admin --no-defaults -uroot --socket="$SOCK" shutdown
  echo "stopped" ;;
reload)
  up || { echo "server not running: tools/db.sh start" >&2; exit 1; }
  load ;;
start)
  if ! up; then
    for i in $(seq 60); do command -v mariadbd >/dev/null && break; echo "waiting for mariadb-server..."; sleep 5; done
    [ -d "$D/data/mysql" ] || mariadb-install-db --no-defaults --user=root --datadir="$D/data" \
      --auth-root-authentication-method=socket --skip-test-db --force >"$D/install.log" 2>&1
    setsid mariadbd --no-defaults --user=root --datadir="$D/data" --socket="$SOCK" --pid-file="$D/run/mysqld.pid" \
      --port="${DBPORT:-33061}" --bind-address=127.0.0.1 --character-set-server=utf8mb4 >"$D/mariadbd.log" 2>&1 < /dev/null &
    for i in $(seq 60); do up && break; sleep 0.5; done
    up || { echo "mariadbd did not start, see $D/mariadbd.log" >&2; exit 1; }
  fi
  if [ -z "$(sql -N -e "SHOW DATABASES LIKE 'h0501qf'")" ]; then load; else echo "h0501qf already there (tools/db.sh reload to reload)"; fi
  echo "MariaDB on 127.0.0.1:${DBPORT:-33061}, socket $SOCK" ;;
*) echo "usage: $0 [start|reload|stop]" >&2; exit 2 ;;
esac
