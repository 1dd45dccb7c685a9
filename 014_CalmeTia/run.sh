#!/usr/bin/env bash
# Builds CalmeTia (014) and starts it under Mono: the splash, then the main window frmMain.
# Starts the HTTP and SQL Server stand-ins first when they are present (stubs/*/start.sh).
# Arguments are passed on to CalmeTia.exe. Under Xvfb: xvfb-run -a bash 014_CalmeTia/run.sh
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$here")
dotnet build "$here/src/CalmeTia.vbproj" -nologo -v q >/dev/null
for standIn in HttpStandIn SqlServerStandIn; do
  if [ -f "$root/stubs/$standIn/start.sh" ]; then bash "$root/stubs/$standIn/start.sh"; fi
done
cd "$here/src/bin/Debug/net48"
# Registers the player and remote-hub stand-ins where CalmeTia looks up its ActiveX controls
# (GetDllVersions): ProgId -> CLSID -> InprocServer32 in Mono's machine registry.
register() { # progId clsid dll
  local reg=/etc/mono/registry key
  [ -w "$reg" ] || return 0
  key="$reg/ClassesRoot/$(echo "$1" | tr A-Z a-z)/clsid"
  mkdir -p "$key" && printf '<values>\n<value name=""\ntype="string">%s</value>\n</values>\n' "$2" >"$key/values.xml"
  key="$reg/LocalMachine/software/classes/clsid/$(echo "$2" | tr A-Z a-z)/inprocserver32"
  mkdir -p "$key" && printf '<values>\n<value name=""\ntype="string">%s</value>\n</values>\n' "$PWD/$3" >"$key/values.xml"
}
register CalroMex.CalroMexAx "{5C1F7B52-6C0E-4E8B-9C55-2F4C6D1E0A01}" CalroMexStandIn.dll
register LorleNia.LorleNiaAx "{5C1F7B52-6C0E-4E8B-9C55-2F4C6D1E0A02}" LorleNiaStandIn.dll
MONO_IOMAP=all exec mono CalmeTia.exe "$@"
