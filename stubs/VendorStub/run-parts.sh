#!/usr/bin/env bash
# Start commands for the updater (003) and the launcher (004) against the vendor stand-in
# (stubs/VendorStub, which must already be running). Not part of the product. Run under Xvfb:
#   xvfb-run -a stubs/VendorStub/run-parts.sh updater                 runs the updater
#   xvfb-run -a stubs/VendorStub/run-parts.sh launcher [VERSION|none] runs the launcher; VERSION is
#       first stored as the installed version (BA_Betdaq_version.txt), "none" removes that file
# The program folder $BA_DIR (default /tmp/ba-parts) gets both exes, the main program's build output
# when 001 has been built, and for each exe a .config whose URL setting is $VENDOR_URL
# (default http://127.0.0.1:18081/SilksService.asmx).
set -e
root="$(cd "$(dirname "$0")/../.." && pwd)"
dir="${BA_DIR:-/tmp/ba-parts}"
url="${VENDOR_URL:-http://127.0.0.1:18081/SilksService.asmx}"
export MONO_IOMAP=all
mkdir -p "$dir"
if [ -d "$root/001_BettingAssistant/src/bin/Debug" ]; then cp -r "$root/001_BettingAssistant/src/bin/Debug/." "$dir/"; fi
cp "$root/003_BABetdaqUpdater/src/bin/Debug/BA_Betdaq_Updater.exe" "$root/004_BABetdaqLauncher/src/bin/Debug/BA_Betdaq_Launcher.exe" "$dir/"
for app in BA_Betdaq_Updater BA_Betdaq_Launcher; do
  cat > "$dir/$app.exe.config" <<CONFIG
<?xml version="1.0" encoding="utf-8"?>
<configuration>
  <configSections>
    <sectionGroup name="applicationSettings" type="System.Configuration.ApplicationSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
      <section name="$app.My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" requirePermission="false" />
    </sectionGroup>
  </configSections>
  <applicationSettings>
    <$app.My.MySettings>
      <setting name="${app}_raldador_Service1" serializeAs="String">
        <value>$url</value>
      </setting>
    </$app.My.MySettings>
  </applicationSettings>
</configuration>
CONFIG
done
cd "$dir"
case "$1" in
  updater)
    mono BA_Betdaq_Updater.exe
    cat update_log.txt ;;
  launcher)
    vfile="${XDG_CONFIG_HOME:-$HOME/.config}/Raldador Software/BA_Betdaq_version.txt"
    if [ "$2" = none ]; then rm -f "$vfile"; elif [ -n "$2" ]; then mkdir -p "$(dirname "$vfile")"; echo "$2" > "$vfile"; fi
    mono BA_Betdaq_Launcher.exe ;;
  *)
    echo "usage: $0 updater | launcher [VERSION|none]" >&2; exit 2 ;;
esac
