#!/usr/bin/env bash
# Starts the station (under Xvfb when there is no display). A first start writes a settings file
# whose reader is on this machine (127.0.0.1, port 5084) and a small sample of core data.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/src/SyritecMalfunctionJunction.vbproj" -nologo -v q
data="${XDG_CONFIG_HOME:-$HOME/.config}/Syritec/MalfunctionJunction"
settings="$data/CabineTrack.Syritec.MalfunctionJunction.xml"
mkdir -p "$data"
[ -f "$settings" ] || cat > "$settings" <<'EOF'
<?xml version="1.0"?>
<configuration>
  <configSections>
    <section name="AppConfig" requirePermission="false" type="System.Configuration.NameValueSectionHandler,System,Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" />
  </configSections>
  <AppConfig>
    <add key="Impinj_Reader_Address" value="127.0.0.1" />
  </AppConfig>
</configuration>
EOF
endpoint=$(sed -n 's/.*key="CoreEndPointName" value="\([^"]*\)".*/\1/p' "$settings")
core="$data/${endpoint:-netTcp_CoreMain}.csv"
[ -f "$core" ] || printf '%s\n' \
  '57000000000000000000000000000001,SKU-1001,Truck 12,Bay 3' \
  '57000000000000000000000000000002,SKU-1002,Truck 14,Bay 1' > "$core"
export MONO_EVENTLOG_TYPE="local:$data/eventlog" MONO_IOMAP=all
exe="$here/src/bin/Debug/net48/SyritecMalfunctionJunction.exe"
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe"; fi
exec xvfb-run -a -s "-screen 0 1024x768x24" mono "$exe"
