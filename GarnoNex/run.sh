#!/usr/bin/env bash
# Builds GarnoNex (the DVR viewer, "CalmeTia DVR.exe") and starts it under Mono, with the HTTP stand-in
# (stubs/HttpStandIn, 127.0.0.1:8089) that serves its GSIS feed, channel list and version.xml, and the
# VideoTag service stand-in (stubs/VideoTagService, 127.0.0.1:8734) that injury tags go to when SendTags is on.
# The player, remote hub and recorder are stand-ins loaded from the program folder. Without a display
# it runs under xvfb-run. Arguments are passed to the program.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/.." && pwd)
dotnet build "$here/src/GarnoNex.vbproj" -nologo -v q
bash "$root/stubs/HttpStandIn/start.sh" 8089
bash "$root/stubs/VideoTagService/start.sh" 8734
cd "$here/src/bin/Debug/net48"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x800x24" mono "CalmeTia DVR.exe" "$@"
fi
exec mono "CalmeTia DVR.exe" "$@"
