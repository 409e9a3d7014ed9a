#!/usr/bin/env bash
# Stand-in for Microsoft SQL Server: starts a PostgreSQL cluster (created on first use, kept
# between starts in a data folder outside git) and the TDS stand-in on 127.0.0.1:1433 that hands
# every statement to it. Its first start creates the program's database from src/ARAS.sql.
#   STANDIN_DATA  the data folder (default /var/tmp/sqlserver-standin)
#   STANDIN_PGPORT  PostgreSQL's loopback port (default 5433)
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
data=${STANDIN_DATA:-/var/tmp/sqlserver-standin}
pgport=${STANDIN_PGPORT:-5433}
pgbin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)

mkdir -p "$data"
if [ ! -f "$data/pg/PG_VERSION" ]; then
  install -d -o postgres -g postgres "$data/pg"
  runuser -u postgres -- "$pgbin/initdb" -D "$data/pg" -U postgres --auth=trust -E UTF8 --locale=C.UTF-8 >/dev/null
fi
if ! runuser -u postgres -- "$pgbin/pg_ctl" -D "$data/pg" status >/dev/null 2>&1; then
  runuser -u postgres -- "$pgbin/pg_ctl" -D "$data/pg" -w -l "$data/pg/log" \
    -o "-p $pgport -k /tmp -c listen_addresses=127.0.0.1 -c max_connections=300" start >/dev/null
fi

dotnet build "$here/SqlServerStandIn" -c Release -o "$data/bin" -nologo -v q >/dev/null
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
  PATH="$pgbin:$PATH" nohup dotnet "$data/bin/SqlServerStandIn.dll" \
    "Host=127.0.0.1;Port=$pgport;Username=postgres" 1433 "$data" "$here/../src/ARAS.sql" >"$data/standin.log" 2>&1 &
  for _ in $(seq 1 60); do
    (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break
    sleep 0.5
  done
fi
(exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null || { cat "$data/standin.log"; exit 1; }
echo "SQL Server stand-in on 127.0.0.1:1433 (data in $data)"
