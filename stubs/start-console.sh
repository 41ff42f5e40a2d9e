#!/bin/sh
# Starts the console launcher (001_LanreTecCMD) under Mono, under Xvfb when no DISPLAY is set
# (its messages are message boxes). Pass the path of an initialized copy to run that one instead.
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
exe="${1:-$root/001_LanreTecCMD/src/bin/Debug/net48/LanreTecCMD.exe}"
[ -f "$exe" ] || dotnet build "$root/001_LanreTecCMD/src/LanreTecCMD.vbproj" >/dev/null
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe"; fi
exec xvfb-run -a mono "$exe"
