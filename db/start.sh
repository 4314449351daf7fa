#!/usr/bin/env bash
# Starts a private MariaDB for the module on 127.0.0.1:3306 as root, without systemd, and loads the
# schema and the seed rows into database s05t (user s05t, password s05t).
# Usage: db/start.sh [folder]   (a fresh folder; default /tmp/s05t-db). Stop: kill "$(cat <folder>/run/mysqld.pid)"
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
D=${1:-/tmp/s05t-db}
opts=(--lower-case-table-names=1 --character-set-server=utf8mb4 --collation-server=utf8mb4_unicode_ci)
mkdir -p "$D/data" "$D/run"
mariadb-install-db --no-defaults --user=root --datadir="$D/data" --auth-root-authentication-method=socket \
  --skip-test-db "${opts[@]}" >"$D/install.log" 2>&1
mariadbd --no-defaults --user=root --datadir="$D/data" --socket="$D/run/mysqld.sock" --pid-file="$D/run/mysqld.pid" \
  --port=3306 --bind-address=127.0.0.1 "${opts[@]}" --skip-name-resolve --log-error="$D/error.log" </dev/null >/dev/null 2>&1 &
for _ in $(seq 300); do
  mariadb-admin --no-defaults --socket="$D/run/mysqld.sock" -uroot ping >/dev/null 2>&1 && break
  sleep 0.1
done
sql() { mariadb --no-defaults --socket="$D/run/mysqld.sock" -uroot "$@"; }
sql -e "CREATE DATABASE s05t CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci;
        CREATE USER 's05t'@'127.0.0.1' IDENTIFIED BY 's05t';
        GRANT ALL ON s05t.* TO 's05t'@'127.0.0.1';"
sql s05t < "$here/schema.sql"
sql s05t < "$here/seed.sql"
echo "MariaDB ready on 127.0.0.1:3306 (folder $D, pid $(cat "$D/run/mysqld.pid"))"
