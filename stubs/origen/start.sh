#!/usr/bin/env bash
# Starts MariaDB, the real server for the sample source database, with table names that ignore
# case as on the legacy Windows server (the program writes both Localidades and localidades),
# and loads db_alnevel.sql. Export ODBCINI=<this folder>/odbc.ini to reach it as DSN db_alnevel.
set -e
here=$(cd "$(dirname "$0")" && pwd)
conf=/etc/mysql/mariadb.conf.d/99-raldavan.cnf
if [ ! -f "$conf" ]; then
  printf '[mysqld]\nlower_case_table_names = 1\n' > "$conf"
  service mariadb stop >/dev/null 2>&1 || true
fi
service mariadb status >/dev/null 2>&1 || service mariadb start >/dev/null
mariadb < "$here/db_alnevel.sql"
