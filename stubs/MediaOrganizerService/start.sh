#!/usr/bin/env bash
# Starts the MediaOrganizerService stand-in (stubs/MediaOrganizerService) in the background at
# net.tcp://127.0.0.1:$1/MediaOrganizerService.svc (port 8735), after the SQL Server stand-in it reads
# from, and returns once it listens. Does nothing if something already listens there.
# Builds into bin/run, apart from the solution's build output.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-8735}
listening() { (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; }
listening && exit 0
bash "$here/../SqlServerStandIn/start.sh" >/dev/null
exe=$here/bin/run/MediaOrganizerService.exe
if [ ! -f "$exe" ] || [ -n "$(find "$here" -maxdepth 1 -name '*.cs' -newer "$exe")" ]; then
  dotnet build "$here/MediaOrganizerService.csproj" -nologo -v q -o "$here/bin/run" >/dev/null
fi
log=${TMPDIR:-/tmp}/MediaOrganizerService.$port.log
nohup mono "$exe" "net.tcp://127.0.0.1:$port/MediaOrganizerService.svc" >"$log" 2>&1 &
for _ in $(seq 1 100); do
  listening && exit 0
  sleep 0.2
done
echo "MediaOrganizerService did not listen on 127.0.0.1:$port (log: $log)" >&2
exit 1
