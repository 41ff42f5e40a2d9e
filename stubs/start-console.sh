#!/bin/sh
# Starts the console launcher (001_LanreTecCMD) under Mono, under Xvfb when no DISPLAY is set (its
# messages are message boxes). With no arguments a copy with mode 0 (not initialized, as a user gets it
# before LanreTec initializes it) is written into the game folder and runs. With MODE USER [PASSWORD]
# [KIND] (no password for mode 3) (mode 1 MineLogin, 2 legacy login, 3 offline, 4 skinme; kind 1 old, 2 new, the default)
# stubs/init-console.py writes an initialized copy into the game folder (stubs/make-game.sh) that
# starts its 1.7.10 (kind 2) or its .minecraft\bin game (kind 1) through the Java stand-in, and runs it.
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
exe="$root/001_LanreTecCMD/src/bin/Debug/net48/LanreTecCMD.exe"
game="${GAME_DIR:-$root/game}"
[ -f "$exe" ] || dotnet build "$root/001_LanreTecCMD/src/LanreTecCMD.vbproj" >/dev/null
export MONO_IOMAP=all
if [ $# -gt 0 ]; then
  . "$root/stubs/make-game.sh"
  mode=$1; [ "$mode" = 3 ] && set -- 3 "$2" - "${3:-2}"
  kind="${4:-2}"
  if [ "$kind" = 1 ]; then
    args='-Xmx1024m -Djava.library.path=..\natives -cp minecraft.jar net.minecraft.client.Minecraft %UN'
  else
    args='-Xmx1024m -Djava.library.path=.minecraft\natives -cp .minecraft\libraries\com\example\demo\1.0\demo-1.0.jar;.minecraft\versions\1.7.10\1.7.10.jar net.minecraft.client.main.Main --username %UN --version 1.7.10 --gameDir .minecraft'
  fi
  cp "$root/001_LanreTecCMD/src/bin/Debug/net48/WscriptShell.dll" "$game/"
  python3 "$root/stubs/init-console.py" "$exe" "$game/LanreTecCMD.exe" "$mode" "$2" "$3" "$kind" "$game/" "$game/jre/bin/javaw.exe" "$args"
fi
[ $# -gt 0 ] || { mkdir -p "$game" && python3 "$root/stubs/init-console.py" "$exe" "$game/LanreTecCMD.exe" 0; }
exe="$game/LanreTecCMD.exe"
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe"; fi
exec xvfb-run -a mono "$exe"
