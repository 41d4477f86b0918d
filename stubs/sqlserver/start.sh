#!/usr/bin/env bash
# Starts the SQL Server stand-in (not the real server): PostgreSQL with the ERP schema (siga.sql)
# and, in the background, the TDS program on 127.0.0.1:${SQLSERVER_PORT:-1433} with the SQL
# Browser answer on UDP 1434. Does nothing more when it is already listening.
set -e
here=$(cd "$(dirname "$0")" && pwd)
port=${SQLSERVER_PORT:-1433}
service postgresql start >/dev/null
su postgres -c "psql -v ON_ERROR_STOP=1 -q" < "$here/siga.sql"
if (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; then exit 0; fi
dotnet build -nologo -v q -c Release "$here/SqlServerStandIn.vbproj" >/dev/null
nohup mono "$here/bin/Release/net48/SqlServerStandIn.exe" "$port" > "${TMPDIR:-/tmp}/sqlserver-standin.log" 2>&1 &
for i in $(seq 50); do
  if (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; then exit 0; fi
  sleep 0.2
done
echo "SQL Server stand-in did not start; see ${TMPDIR:-/tmp}/sqlserver-standin.log" >&2
exit 1
