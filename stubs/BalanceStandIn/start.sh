#!/usr/bin/env bash
# Starts the balance stand-in (a device that is not here) on a pseudo-terminal linked as
# /dev/ttyUSB0, then UniversalDownload with the pty shim preloaded; stops the stand-in when the
# program ends. Stand-in options go in BALANCE (see Balance.cs), program arguments after the script:
#   BALANCE='--name "EP 2200" --software A00-0107-03 --options draftshield,slidein,language' stubs/BalanceStandIn/start.sh -mode @runIntern
set -eu
here=$(cd "$(dirname "$0")" && pwd)
program=$here/../../004_ElbeliaApplicationsUniversalDown/src/bin/Debug/net48
eval "options=(${BALANCE:-})"
mono "$here/bin/Debug/net48/BalanceStandIn.exe" --link /dev/ttyUSB0 "${options[@]}" &
balance=$!
trap 'kill $balance 2>/dev/null' EXIT
cd "$program"
display=""
[ -n "${DISPLAY:-}" ] || display="xvfb-run -a"
MONO_IOMAP=all $display env LD_PRELOAD=$here/bin/libptyshim.so mono UniversalDownload.exe "$@"
