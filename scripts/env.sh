# Sourced by the start and test scripts: the environment every Mono run needs, and the stand-ins.
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
export MONO_IOMAP=all
export NTLM_USER_FILE="$ROOT/stubs/SqlServer/ntlm_user"
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1280x1024x24 -noreset >/dev/null 2>&1 & }
  for _ in $(seq 50); do [ -S /tmp/.X11-unix/X99 ] && break; sleep 0.2; done
fi
# Under Mono the native BFupPro component can't be created: its managed stand-in takes the place of 001's build.
use_bfuppro_stub() {
  dotnet build "$ROOT/stubs/BFupPro/BFupPro.csproj" -c "$1" -nologo -v q >/dev/null &&
    cp "$ROOT/stubs/BFupPro/bin/$1/Interop.BFupProLib.dll" "$ROOT/bin/$1/Interop.BFupProLib.dll"
}
# Starts the SQL Server stand-in on a data folder; fresh=1 stops any running one and begins with empty databases.
start_sql() {
  local data="$1"
  if [ "${2:-0}" = 1 ]; then
    for d in /tmp/pap05-sql "$data"; do bash "$ROOT/stubs/SqlServer/stop.sh" "$d" >/dev/null; done
    sleep 0.5; rm -rf "$data"
  fi
  bash "$ROOT/stubs/SqlServer/start.sh" "$data"
}
# Writes a value an installed machine has under HKLM\SOFTWARE\Jalnorex\Pap05\<subkey> (subkey with "/"): Mono's
# registry is a file store, its machine part under MONO_REGISTRY_PATH.
reg_value() {
  export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-/tmp/pap05-registry}"
  local key="$MONO_REGISTRY_PATH/LocalMachine/software/jalnorex/pap05/${1,,}" file
  file="$key/values.xml"
  mkdir -p "$key"
  [ -f "$file" ] || printf '<values>\n</values>\n' >"$file"
  sed -i "/<value name=\"$2\"/,/<\/value>/d; s#</values>#<value name=\"$2\"\ntype=\"string\">$3</value>\n</values>#" "$file"
}
