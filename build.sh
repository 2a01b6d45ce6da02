#!/usr/bin/env bash
# Installs what is missing, builds every part and runs every test (under Mono and Xvfb).
# Usage: bash build.sh        Last line: "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth >/dev/null || exit 1
fi
status=0
# The parts in the strict build: any error fails the run.
for p in 002_IRemoteLib/src/IRemoteLib.vbproj \
         005_BettingAssistantBetdaqComApplica/src/BettingAssistantBetdaqComApplica.vbproj \
         006_RegisterCom/src/RegisterCom.csproj \
         003_BABetdaqUpdater/src/BABetdaqUpdater.vbproj \
         004_BABetdaqLauncher/src/BABetdaqLauncher.vbproj \
         stubs/VendorStub/VendorStub.vbproj \
         stubs/BetdaqStub/BetdaqStub.vbproj \
         001_BettingAssistant/src/BettingAssistant.vbproj \
         005_BettingAssistantBetdaqComApplica/example/ComExample.vbproj; do
  echo "== build $p"
  dotnet build -nologo -clp:ErrorsOnly "$p" || status=1
done
passed=0; failed=0
if [ $status -eq 0 ]; then
  # the tests keep the program's settings and profiles in a folder of their own, new each run
  cfg=$(mktemp -d)
  out=$(XDG_CONFIG_HOME="$cfg" xvfb-run -a dotnet test -nologo tests/Tests.vbproj 2>&1); rc=$?
  rm -rf "$cfg"
  echo "$out"
  line=$(echo "$out" | grep -E "(Passed|Failed)!" | tail -n 1)
  passed=$(echo "$line" | sed -nE 's/.*Passed: *([0-9]+).*/\1/p'); failed=$(echo "$line" | sed -nE 's/.*Failed: *([0-9]+).*/\1/p')
  [ -n "$passed" ] || passed=0; [ -n "$failed" ] || { failed=0; status=1; }
  [ $rc -eq 0 ] || status=1
fi
echo "$passed passed, $failed failed"
exit $status
