#!/bin/bash
# Starts the SQL Server stand-in for (local)\Pap05 (Program.cs) in the background; does nothing if it already runs.
# Usage: stubs/SqlServer/start.sh [data folder]     (default /tmp/pap05-sql; env PAP05_SQL_PORT, default 14330)
# Clients (Mono SqlClient, integrated login via Debian gss-ntlmssp): export NTLM_USER_FILE=<this folder>/ntlm_user
# A database missing from the data folder is created from Framework/Schema/<db>.sql: use a fresh folder after schema changes.
set -e
here="$(cd "$(dirname "$0")" && pwd)"; repo="$(cd "$here/../.." && pwd)"
data="$(mkdir -p "${1:-/tmp/pap05-sql}" && cd "${1:-/tmp/pap05-sql}" && pwd)"; port="${PAP05_SQL_PORT:-14330}"
log="$data/server.log"
if (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then echo "SQL Server stand-in already runs on 127.0.0.1:$port"; exit 0; fi
dll="$here/bin/SqlServer.dll"
if [ ! -f "$dll" ] || [ -n "$(find "$here" -maxdepth 1 \( -name '*.cs' -o -name '*.csproj' \) -newer "$dll")" ]; then
  dotnet build "$here/SqlServer.csproj" -c Release >"$data/build.log" 2>&1 || { cat "$data/build.log"; exit 1; }
fi
nohup dotnet "$dll" "$data" --port "$port" --schema "$repo/Framework/Schema" >>"$log" 2>&1 </dev/null &
echo $! >"$data/server.pid"
for i in $(seq 1 150); do
  (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && { echo "SQL Server stand-in (local)\\Pap05 on 127.0.0.1:$port, pid $(cat "$data/server.pid"), data $data, log $log"
    echo "clients (integrated login from Mono) need: export NTLM_USER_FILE=$here/ntlm_user"; exit 0; }
  kill -0 "$(cat "$data/server.pid")" 2>/dev/null || break; sleep 0.2
done
echo "SQL Server stand-in did not start; log $log:"; cat "$log"; exit 1
