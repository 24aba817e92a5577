#!/usr/bin/env bash
# Starts the local MariaDB the way 004_Webservice's server runs (table names case-insensitive,
# non-strict sql_mode) and loads the schema into the database "webservice", login webservice/webservice.
set -e
cd "$(dirname "$0")"
cnf=/etc/mysql/mariadb.conf.d/60-webservice.cnf
if [ ! -f $cnf ]; then
  printf '[mysqld]\nlower_case_table_names = 1\nsql_mode = NO_ENGINE_SUBSTITUTION\n' > $cnf
  ! mysqladmin ping >/dev/null 2>&1 || service mariadb restart >/dev/null
fi
if ! mysqladmin ping >/dev/null 2>&1; then
  service mariadb start >/dev/null 2>&1 || (mysqld_safe >/dev/null 2>&1 &)
  for i in $(seq 30); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql -e "CREATE DATABASE IF NOT EXISTS webservice;
  CREATE USER IF NOT EXISTS 'webservice'@'localhost' IDENTIFIED BY 'webservice';
  CREATE USER IF NOT EXISTS 'webservice'@'%' IDENTIFIED BY 'webservice';
  GRANT ALL ON webservice.* TO 'webservice'@'localhost';
  GRANT ALL ON webservice.* TO 'webservice'@'%';"
mysql webservice < schema.sql
