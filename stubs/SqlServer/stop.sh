#!/bin/bash
# Stops the SQL Server stand-in for (local)\Pap05 started by start.sh (its pid is in <data folder>/server.pid).
# Usage: stubs/SqlServer/stop.sh [data folder]     (default /tmp/pap05-sql)
pidf="${1:-/tmp/pap05-sql}/server.pid"
[ -f "$pidf" ] && kill "$(cat "$pidf")" 2>/dev/null && echo "stopped pid $(cat "$pidf")"; rm -f "$pidf"
