#!/usr/bin/env bash
# Starts the HTTP stand-in (stubs/HttpStandIn) in the background on 127.0.0.1, port $1 (8089), serving
# stubs/HttpStandIn/data, and returns once it answers. Does nothing if something already answers there.
# Builds into bin/run, apart from the solution's build output, so a later build does not replace the running exe.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-8089}
url=http://127.0.0.1:$port/
curl -s -o /dev/null "$url" && exit 0
exe=$here/bin/run/HttpStandIn.exe
if [ ! -f "$exe" ] || [ -n "$(find "$here" -maxdepth 1 -name '*.cs' -newer "$exe")" ]; then
  dotnet build "$here/HttpStandIn.csproj" -nologo -v q -o "$here/bin/run" >/dev/null
fi
nohup mono "$exe" "$port" "$here/data" >"${TMPDIR:-/tmp}/HttpStandIn.$port.log" 2>&1 &
for _ in $(seq 1 100); do
  curl -s -o /dev/null "$url" && exit 0
  sleep 0.2
done
echo "HttpStandIn did not answer on $url (log: ${TMPDIR:-/tmp}/HttpStandIn.$port.log)" >&2
exit 1
