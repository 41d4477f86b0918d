#!/usr/bin/env bash
# Installs what RaldaVan needs here (Mono, Xvfb, MariaDB, PostgreSQL and their ODBC drivers) when
# it is missing, then starts the two servers in stubs/: the sample source database (origen/) and
# the SQL Server stand-in (sqlserver/).
set -e
here=$(cd "$(dirname "$0")" && pwd)
need=""
for p in mono-complete xvfb xauth unixodbc odbc-mariadb mariadb-server odbc-postgresql postgresql; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -q >/dev/null
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q $need >/dev/null
fi
bash "$here/origen/start.sh"
bash "$here/sqlserver/start.sh"
