#!/usr/bin/env bash
# Starts the program: builds it, makes the Sample catalog and accounts.brd on first use, starts the
# SQL Server and QuickBooks Online stand-ins on 127.0.0.1, then the host with the Sample account
# under the user's display. Both stand-ins stop when the program closes. The SQL stand-in takes the
# sa password of the login accounts.brd names (fldSQLServer_MSDE: sa with the program's own password).
#   bash 005_PRINEREX/host/start.sh [DATA_DIR [HOST_OPTIONS...]]     (default ~/.prinerex; ports: SQL_PORT, QBO_PORT)
set -euo pipefail
root=$(cd "$(dirname "$0")/../.." && pwd)
data=${1:-$HOME/.prinerex}
sql_port=${SQL_PORT:-14330}
qbo_port=${QBO_PORT:-8089}
export MONO_IOMAP=all
dotnet build "$root/005_PRINEREX/host/PRINEREX.Host.vbproj" -nologo -v q
dotnet build "$root/stubs/SqlServer/SqlServer.csproj" -nologo -v q
dotnet build "$root/stubs/QuickBooksOnline/QuickBooksOnline.csproj" -nologo -v q
sqlserver="$root/stubs/SqlServer/bin/Debug/SqlServer.exe"
mkdir -p "$data"
# accounts.brd names the server's port: a new port makes the data afresh.
if [ ! -e "$data/accounts.brd" ] || [ "$(cat "$data/sql_port" 2>/dev/null)" != "$sql_port" ]; then
  mono "$sqlserver" --data "$data" --init "$root/005_PRINEREX/src/Database" --port "$sql_port" --brd "$data/accounts.brd"
  cp "$root/stubs/QuickBooksOnline/sample-company.json" "$data/qbo-company.json"
  echo "$sql_port" > "$data/sql_port"
fi
# The account folders the program writes into, as an installation makes them.
mkdir -p "$data/Reports" "$data/UserDefinedReports/Temp" "$data/CustomOutput"
mono "$sqlserver" --port "$sql_port" --data "$data" --sa-password SQL_SA_PASSWORD & sql_pid=$!
mono "$root/stubs/QuickBooksOnline/bin/Debug/QuickBooksOnline.exe" --port "$qbo_port" --data "$data/qbo-company.json" & qbo_pid=$!
trap 'kill $sql_pid $qbo_pid 2>/dev/null' EXIT
export SMO_SQLSERVERS=${SMO_SQLSERVERS:-127.0.0.1,$sql_port} OUTLOOK_OUTBOX=${OUTLOOK_OUTBOX:-$data/Outbox}
export QBO_CUSTOMBASEURL=${QBO_CUSTOMBASEURL:-http://127.0.0.1:$qbo_port}
mono "$root/005_PRINEREX/host/bin/Debug/PRINEREX.Host.exe" --account Sample --data "$data" --accounts "$data/accounts.brd" "${@:2}"
