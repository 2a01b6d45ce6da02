#!/usr/bin/env bash
# Starts the programs with the stand-ins of stubs/ (build first: bash build.sh).
#   bash run.sh stubs                     the exchange (127.0.0.1:18080) and vendor (127.0.0.1:18081) stand-ins, in the background
#   bash run.sh main                      the main program (starts the stand-ins first when they are not running)
#   bash run.sh updater                   the updater (003) against the vendor stand-in
#   bash run.sh launcher [VERSION|none]   the launcher (004); VERSION is stored first as the installed version
#   bash run.sh example                   the COM library's example program against the running main program
#   bash run.sh registercom ARGS...       RegisterCom (006), e.g. "BettingAssistantBetdaqCom.Application.dll /u" /silent
# Settings live under $XDG_CONFIG_HOME (default here: /tmp/ba-config); at each start every profile's settings
# file gets the stand-ins' addresses it lacks. Without a DISPLAY the windows open under xvfb-run.
set -u
root="$(cd "$(dirname "$0")" && pwd)"
export MONO_IOMAP=all XDG_CONFIG_HOME="${XDG_CONFIG_HOME:-/tmp/ba-config}"
x() { if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a -s "-screen 0 1600x1000x24" "$@"; fi; }
up() { (echo > "/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
stubs() {
  up 18080 || { mono "$root/stubs/BetdaqStub/bin/BetdaqStub.exe" 18080 > /tmp/BetdaqStub.log 2>&1 & }
  up 18081 || { mono "$root/stubs/VendorStub/bin/Debug/VendorStub.exe" 18081 --catalogue "$root/stubs/BetdaqStub/betdaq-data.txt" \
      --messages "$root/stubs/VendorStub/data/messages.txt" --version 9.9.9.9 --files "$root/stubs/VendorStub/data/updates" \
      --racetimes "$root/stubs/VendorStub/data/racetimes.txt" > /tmp/VendorStub.log 2>&1 & }
  for i in $(seq 50); do up 18080 && up 18081 && return 0; sleep 0.2; done
  echo "run.sh: the stand-ins did not start (see /tmp/BetdaqStub.log, /tmp/VendorStub.log)" >&2; return 1
}
profile() {
  d="$XDG_CONFIG_HOME/Raldador Software/Betting Assistant for Betdaq"; mkdir -p "$d"
  [ -f "$d/user.config" ] || printf '<?xml version="1.0" encoding="utf-8"?>\n<settings>\n</settings>\n' > "$d/user.config"
  for f in "$d"/user.config "$d"/user_*.config; do   # every profile's file gets the stand-in lines it lacks
    [ -f "$f" ] && sed -i 's|<settings */>|<settings>\n</settings>|' "$f" || continue
    while read -r l; do n=${l#<}; grep -q "<${n%% *}[ >]" "$f" || sed -i "s|</settings>|  $l\n</settings>|" "$f"; done <<'XML'
  <betdaqExchUrl serializeAs="String">http://127.0.0.1:18080/stand-in</betdaqExchUrl>
  <betdaqB2BUrl serializeAs="String">http://127.0.0.1:18080/stand-in-b2b</betdaqB2BUrl>
  <Betting_Assistant_betdaq_ReadOnlyService serializeAs="String">http://127.0.0.1:18080/v2.0/ReadOnlyService.asmx</Betting_Assistant_betdaq_ReadOnlyService>
  <Betting_Assistant_raldador_Service1 serializeAs="String">http://127.0.0.1:18081/SilksService.asmx</Betting_Assistant_raldador_Service1>
  <Betting_Assistant_toteWebRef_BFToteService serializeAs="String">http://127.0.0.1:18081/BFToteService</Betting_Assistant_toteWebRef_BFToteService>
  <streamPrices serializeAs="String">False</streamPrices>
  <enableCOM serializeAs="String">True</enableCOM>
XML
  done
}
cmd="${1:-}"; [ $# -gt 0 ] && shift
case "$cmd" in
  stubs) stubs ;;
  main) stubs && profile && cd "$root/001_BettingAssistant/src/bin/Debug" && x mono "Betting Assistant Betdaq.exe" ;;
  updater|launcher) stubs && x "$root/stubs/VendorStub/run-parts.sh" "$cmd" "$@" ;;
  example) mono "$root/005_BettingAssistantBetdaqComApplica/example/bin/Debug/ComExample.exe" "$@" ;;
  registercom) mono "$root/006_RegisterCom/src/bin/Debug/RegisterCom.exe" "$@" ;;
  *) sed -n '2,10p' "$0"; exit 2 ;;
esac
