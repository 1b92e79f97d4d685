#!/bin/bash
# Starts MariaDB on 127.0.0.1:3306 if it is not running, creates the database FLIP_SURVEILLANCE
# and its user, and loads db/*.sql in name order. Safe to run again: every step checks or
# replaces what is there. Run as root (Debian's mariadb-server).
set -e
DB_DIR="$(cd "$(dirname "$0")" && pwd)"
DATADIR="${MARIADB_DATADIR:-/var/lib/mysql}"
SOCK=/run/mysqld/mysqld.sock
DB_NAME=FLIP_SURVEILLANCE
DB_USER=flip
DB_PASS=flip

ping() { mariadb-admin --protocol=socket -S "$SOCK" -uroot ping >/dev/null 2>&1; }

if ! ping; then
    mkdir -p /run/mysqld
    if [ ! -d "$DATADIR/mysql" ]; then
        mariadb-install-db --user=root --datadir="$DATADIR" >/dev/null
    fi
    nohup mysqld_safe --user=root --datadir="$DATADIR" --bind-address=127.0.0.1 --port=3306 \
        --socket="$SOCK" --skip-name-resolve >/tmp/mariadb-start.log 2>&1 &
    for i in $(seq 1 60); do ping && break; sleep 1; done
    ping || { echo "MariaDB did not start; see /tmp/mariadb-start.log" >&2; exit 1; }
fi

mariadb -S "$SOCK" -uroot <<SQL
CREATE DATABASE IF NOT EXISTS $DB_NAME;
CREATE USER IF NOT EXISTS '$DB_USER'@'127.0.0.1' IDENTIFIED BY '$DB_PASS';
CREATE USER IF NOT EXISTS '$DB_USER'@'localhost' IDENTIFIED BY '$DB_PASS';
GRANT ALL PRIVILEGES ON $DB_NAME.* TO '$DB_USER'@'127.0.0.1';
GRANT ALL PRIVILEGES ON $DB_NAME.* TO '$DB_USER'@'localhost';
SQL

for f in "$DB_DIR"/*.sql; do
    mariadb -S "$SOCK" -uroot "$DB_NAME" < "$f"
done
echo "MariaDB ready: 127.0.0.1:3306 database $DB_NAME user $DB_USER"
