#!/usr/bin/env bash
# Starts ePAPMigration (003) under Mono against the SQL Server stand-in.
# Usage: bash scripts/start-migration.sh [SQL stand-in data folder, default /tmp/pap05-sql]
set -euo pipefail
cd "$(dirname "$0")/.."
[ -f bin/Release/ePAPMigration.exe ] || dotnet build Pap05.sln -c Release -nologo -v q
source scripts/env.sh
start_sql "${1:-/tmp/pap05-sql}"
# The registry value an installed e-PAP machine has and Main checks (subkey DataBase\NMDB, value DataBase = the
# My Number database).
reg_value DataBase/NMDB DataBase NMDB
exec mono bin/Release/ePAPMigration.exe
