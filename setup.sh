#!/usr/bin/env bash
# Readies this machine for the program: installs from Debian's packages what is missing, and
# starts the shop's database (MariaDB) with the program's database (pespos), the tests'
# (pespos_test), their user and the schema.
set -e
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
command -v mariadbd >/dev/null || need+=(mariadb-server)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi
mysqladmin ping >/dev/null 2>&1 || service mariadb start
for db in pespos pespos_test; do
    mysql -e "CREATE DATABASE IF NOT EXISTS $db;
        CREATE USER IF NOT EXISTS 'pespos'@'localhost' IDENTIFIED BY 'pespos';
        GRANT ALL ON $db.* TO 'pespos'@'localhost';"
    mysql "$db" < "$(dirname "$0")/db/schema.sql"
done
