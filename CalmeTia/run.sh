#!/usr/bin/env bash
# Builds CalmeTia and starts it under Mono: the splash, then the main window frmMain.
# Starts the HTTP, SQL Server and cloud-service stand-ins first when they are present (stubs/*/start.sh).
# Arguments are passed on to CalmeTia.exe. Under Xvfb: xvfb-run -a bash CalmeTia/run.sh
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$here")
dotnet build "$here/src/CalmeTia.vbproj" -nologo -v q >/dev/null
for standIn in HttpStandIn SqlServerStandIn MediaOrganizerService; do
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
# The settings the stand-ins need, in CalmeTia's own App.config and User.config (the folder above
# Application.UserAppDataPath), written only where absent: the sample media as the video path, the
# database connections (in the form frmConfigDBConnections builds, encrypted as Global reads them) at
# the SQL Server stand-in, the cloud and CalmeTiaAnywhere services and the software-update files at the
# local stand-ins.
# (AssemblyInfo names no company or product: Mono takes the main namespace and the assembly name.)
CONFIG="${XDG_CONFIG_HOME:-$HOME/.config}/CalmeTia/CalmeTia" MEDIA="$here/sample/Media" csharp -r:System.Xml.dll -r:"$PWD/SYRITRA.dll" >/dev/null <<'EOF'
using System.IO; using System.Xml;
var dir = Environment.GetEnvironmentVariable("CONFIG");
Directory.CreateDirectory(dir);
// path: elements under appsettings; "Connection=ID" is the Connection of that ID, whose value is its connStr.
Action<string, string, string> set = (file, path, value) => {
    var doc = new XmlDocument();
    if (File.Exists(Path.Combine(dir, file))) doc.Load(Path.Combine(dir, file)); else doc.LoadXml("<configuration><appsettings /></configuration>");
    var node = (XmlElement)doc.SelectSingleNode("/configuration/appsettings");
    foreach (var step in path.Split('/')) {
        var id = step.Split('=');
        var child = (XmlElement)node.SelectSingleNode(id.Length > 1 ? id[0] + "[@ID='" + id[1] + "']" : step);
        if (child == null) { child = doc.CreateElement(id[0]); if (id.Length > 1) child.SetAttribute("ID", id[1]); node.AppendChild(child); }
        node = child;
    }
    var attribute = path.Contains("=") ? "connStr" : "value";
    if (node.GetAttribute(attribute) == "") { node.SetAttribute(attribute, value); doc.Save(Path.Combine(dir, file)); }
};
set("App.config", "videoBasePath", Environment.GetEnvironmentVariable("MEDIA") + "|1");
foreach (var id in new[] { "GamevideoUser", "OfficialDB", "NFL", "SYRITRA" })
    set("App.config", "Connections/Connection=" + id, new SYRITRA.PritaRex("PLACEHLD").Encrypt("Persist Security Info=False;User ID=sa;Password=StandIn1;Initial Catalog=videoanalysis;Server=127.0.0.1,14330;Connect Timeout=10;Packet Size=4096"));
set("User.config", "Preferences/Cloud/CloudServiceURL", "net.tcp://127.0.0.1:8735/MediaOrganizerService.svc");
set("User.config", "Preferences/Cloud/CloudDataAPIServiceURL", "http://127.0.0.1:8089/CalmeTiaAnywhere/api/");
set("User.config", "Preferences/Cloud/CloudDataAPISeasonURL", "http://127.0.0.1:8089/anywhere/currentweek.xml");
set("User.config", "SoftwareUpdates/Enabled", "True");
set("User.config", "SoftwareUpdates/VersionURL", "http://127.0.0.1:8089/calmetia/version.xml");
set("User.config", "SoftwareUpdates/DownloadBaseURL", "http://127.0.0.1:8089/calmetia/");
EOF
# The play-by-play looks up the Windows zone "Eastern Standard Time", which Linux names America/New_York.
tz=${TMPDIR:-/tmp}/calmetia-tz
mkdir -p "$tz" && cp -rs /usr/share/zoneinfo/. "$tz/" 2>/dev/null || true
ln -sf /usr/share/zoneinfo/America/New_York "$tz/Eastern Standard Time"
export TZDIR=$tz
MONO_IOMAP=all exec mono CalmeTia.exe "$@"
