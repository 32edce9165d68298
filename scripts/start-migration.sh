#!/usr/bin/env bash
# Starts ePAPMigration (003) under Mono against the SQL Server stand-in.
# Usage: bash scripts/start-migration.sh [SQL stand-in data folder, default /tmp/pap05-sql]
set -euo pipefail
cd "$(dirname "$0")/.."
[ -f bin/Release/ePAPMigration.exe ] || dotnet build Pap05.sln -c Release -nologo -v q
source scripts/env.sh
start_sql "${1:-/tmp/pap05-sql}"
# The registry value an installed e-PAP machine has and Main checks (RegUtil: HKLM\SOFTWARE\Jalnorex\Pap05,
# subkey DataBase\NMDB, value DataBase = the My Number database). Mono's registry is a file store; its
# machine part lies under MONO_REGISTRY_PATH.
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-/tmp/pap05-registry}"
key="$MONO_REGISTRY_PATH/LocalMachine/software/jalnorex/pap05/database/nmdb"
mkdir -p "$key"
printf '<values>\n<value name="DataBase"\ntype="string">NMDB</value>\n</values>\n' >"$key/values.xml"
exec mono bin/Release/ePAPMigration.exe
