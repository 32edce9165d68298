#!/usr/bin/env bash
# Builds the solution, starts the stand-ins the tests use, runs the tests under Mono and prints
# "N passed, N failed". Usage: bash scripts/test.sh [xunit.console options, e.g. -class Tests.CsvUtilityTests]
set -uo pipefail
cd "$(dirname "$0")/.."
ROOT=$PWD
dotnet build Pap05.sln -c Release -nologo -v q || exit 1
source scripts/env.sh
use_bfuppro_stub Release || exit 1
start_sql /tmp/pap05-sql-test 1 || exit 1
# The runner runs from the build folder with the tests' config and no AppDomain of their own: under Mono, unloading
# that domain at the end of a run sometimes deadlocks with the timer thread, and the run never ends.
RUNNER="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48"
cp "$RUNNER/xunit.console.exe" "$RUNNER"/xunit.runner.*.dll bin/Release/ &&
  cp bin/Release/Pap05.Tests.dll.config bin/Release/xunit.console.exe.config || exit 1
OUT=$(mktemp)
mono "$ROOT/bin/Release/xunit.console.exe" "$ROOT/bin/Release/Pap05.Tests.dll" -noshadow -parallel none -appdomains denied "$@" 2>&1 | tee "$OUT"
RC=${PIPESTATUS[0]}
LINE=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" "$OUT" | tail -1)
if [ -z "$LINE" ]; then echo "0 passed, 1 failed"; exit 1; fi
read -r T E F S <<<"$(echo "$LINE" | sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/')"
echo "$((T - E - F - S)) passed, $((E + F)) failed, $S skipped"
exit $RC
