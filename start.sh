#!/usr/bin/env bash
# Builds and starts SOF Master or Laytime Master under Mono, with the Telmevio server stand-in from
# stubs/webservices on 127.0.0.1 and the program's .config pointing its addresses there, and the PDF
# printer of stubs/printer.
#   bash start.sh sof|laytime ["ope:<file>" | "new:<template>"]
# PORT (default 8085) and DATA (the stand-in's data folder) may be set. Without a DISPLAY the
# program runs on a virtual one (xvfb-run).
set -u
cd "$(dirname "$0")"
case "${1:-}" in
  sof) project=SOFMaster/SOFMaster.vbproj; exe="SOFMaster/bin/Debug/net48/SOF Master.exe" ;;
  laytime) project=LaytimeMaster/LaytimeMaster.csproj; exe="LaytimeMaster/bin/Debug/net48/Laytime Master.exe" ;;
  *) echo "usage: bash start.sh sof|laytime [\"ope:<file>\"]"; exit 2 ;;
esac
shift
dotnet build "$project" -nologo -v q && dotnet build stubs/webservices/webservices.csproj -nologo -v q || exit 1
bash stubs/printer/setup.sh || echo "No PDF printer could be set up: Print and Page Setup find no printer."
port=${PORT:-8085}
data=${DATA:-$HOME/.telmevio-stand-in}
local="http://127.0.0.1:$port"
mkdir -p "$data/versions"
# The published version is the one built here, so the start-up update check finds none newer.
[ -f "$data/versions/sofmaster.txt" ] || echo "0.0.0.0 2099-12-31 $local/setup.msi" > "$data/versions/sofmaster.txt"
mono stubs/webservices/bin/Debug/net48/webservices.exe "$port" "$data" &
server=$!
trap 'kill $server 2>/dev/null' EXIT
sleep 1
group='System.Configuration.ApplicationSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089'
section='System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089'
cat > "$exe.config" <<CONFIG
<?xml version="1.0" encoding="utf-8"?>
<configuration>
  <configSections>
    <sectionGroup name="applicationSettings" type="$group">
      <section name="LordeNo.CommonModule.My.MySettings" type="$section" />
      <section name="LordeNo.Library.My.MySettings" type="$section" />
    </sectionGroup>
  </configSections>
  <applicationSettings>
    <LordeNo.CommonModule.My.MySettings>
      <setting name="PeldaTra_com_telmevio_downloads_Service1" serializeAs="String"><value>$local/webservice/Service1.asmx</value></setting>
      <setting name="SubscriptionUrl" serializeAs="String"><value>$local</value></setting>
    </LordeNo.CommonModule.My.MySettings>
    <LordeNo.Library.My.MySettings>
      <setting name="LordeNo_Library_com_telmevio_downloads_SofReportService_SofReportService" serializeAs="String"><value>$local/webservice/SofReportService.asmx</value></setting>
    </LordeNo.Library.My.MySettings>
  </applicationSettings>
</configuration>
CONFIG
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then mono "$exe" "$@"; else xvfb-run -a mono "$exe" "$@"; fi
