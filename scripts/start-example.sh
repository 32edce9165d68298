#!/usr/bin/env bash
# Starts the example host (Example/) under Mono with the SQL Server stand-in and the registry values an installed
# machine has. Usage: bash scripts/start-example.sh [screen: menu|tree|guide|teishutsusaki|update|qsheet|csv]
set -euo pipefail
cd "$(dirname "$0")/.."
[ -f bin/Release/Pap05.Example.exe ] || dotnet build Pap05.sln -c Release -nologo -v q
source scripts/env.sh
start_sql /tmp/pap05-sql
reg_value SystemInfo LocalType 1
reg_value MobileInfo IsGetDss 1
reg_value InstallInfo InstallPosition "$PWD/bin/Release/"
reg_value DataBase/NMDB DataBase NMDB
# The Q sheet keeps its entries in the ePap folder under the application data; its pages go to the print stand-in's folder.
mkdir -p "${XDG_CONFIG_HOME:-$HOME/.config}/JalnorexSoftware/ePap"
export COREPORTS_OUTPUT="${COREPORTS_OUTPUT:-/tmp/pap05-printed}"
exec mono bin/Release/Pap05.Example.exe "$@"
