#!/bin/bash
# Builds and starts the Drive Creator under Mono. The DVR folder is $1; without one, a sample DVR
# folder is made under /tmp with yesterday's and today's day folders and a Recordings.xml whose
# game started at 1 PM Eastern today, so yesterday's recording is left off the list.
set -e
cd "$(dirname "$0")"
dotnet build src/EldeTia/EldeTia.csproj -nologo -v q
bin=src/EldeTia/bin/Debug/net48
dvr=${1:-/tmp/eldetia-sample/NFLDVR}
if [ -z "$1" ]; then
  yday=$(date -d yesterday +%Y-%m-%d); today=$(date +%Y-%m-%d)
  mkdir -p $dvr/${yday//-/} $dvr/${today//-/}
  head -c 3000000 /dev/zero > $dvr/${yday//-/}/190000_WNBC.mpg
  head -c 5000000 /dev/zero > $dvr/${today//-/}/125000_WABC.mpg
  head -c 1000000 /dev/zero > $dvr/${today//-/}/170000_WCBS.mpg
  cat > $dvr/Recordings.xml <<XML
<Recordings>
  <Recording ID="1" CallLetters="WNBC" StartDateTime="$yday 19:00:00" EndDateTime="$yday 22:00:00" Duration="323676" FrameRate="29.97"><Tags /></Recording>
  <Recording ID="2" CallLetters="WABC" StartDateTime="$today 12:50:00" EndDateTime="$today 23:30:00" Duration="395604" FrameRate="29.97">
    <Game GameKey="1" HomeClubCode="HOM" VisitorClubCode="VIS" GameDate="$today" StartTimeET="$today 13:00:00" /><Tags />
  </Recording>
</Recordings>
XML
fi
# Mono reads EldeTia.exe.config beside the program: point MediaPathDVR at the DVR folder.
sed -i "s#key=\"MediaPathDVR\" value=\"[^\"]*\"#key=\"MediaPathDVR\" value=\"$dvr\"#" $bin/EldeTia.exe.config
# The game filter looks up the Windows zone id "Eastern Standard Time"; Linux names it America/New_York.
mkdir -p /tmp/eldetia-tz && cp /usr/share/zoneinfo/America/New_York "/tmp/eldetia-tz/Eastern Standard Time"
# Tools -> Format USB Drives runs cmd.exe /c format: the stand-in in stubs/Cmd comes first on PATH.
TZDIR=/tmp/eldetia-tz PATH="$(cd ../stubs/Cmd && pwd):$PATH" MONO_IOMAP=all exec mono $bin/EldeTia.exe
