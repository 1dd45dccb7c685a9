#!/usr/bin/env bash
# Builds the solution and runs every test under Mono and Xvfb, with the stand-in servers the tests need.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
bash stubs/SqlServerStandIn/start.sh
bash stubs/HttpStandIn/start.sh
bash stubs/MediaOrganizerService/start.sh
log=$(mktemp)
set +e
# -noreset: an X server that resets when its last client leaves drops a test host connecting at that moment.
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" dotnet test VideoAnalysis.slnx -m:1 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
set -e
awk '/^(Passed|Failed)!/ { for (i=1;i<=NF;i++) { if ($i=="Failed:") f+=$(i+1); if ($i=="Passed:") p+=$(i+1) } } END { gsub(",","",p); printf "%d passed, %d failed\n", p, f }' "$log"
exit $rc
