#!/bin/sh
# Starts the launcher under Mono from a game folder, copied into it (default: ./game beside this repository's
# folders, made on first use with one new-style and one old-style version) with the Java
# stand-in registered and the stand-in server running (stubs/make-game.sh), with MONO_IOMAP=all,
# a Chinese culture unless LANG names another, and under Xvfb when no DISPLAY is set.
# Arguments are passed on to the launcher (e.g. "1.7.10*Steve*1024").
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
exe="$root/002_LanreTec/src/bin/Debug/net48/LanreTec.exe"
game="${GAME_DIR:-$root/game}"
[ -f "$exe" ] || dotnet build "$root/002_LanreTec/src/App.vbproj" >/dev/null
. "$root/stubs/make-game.sh"
# The launcher lives in its game folder, as it expects (old-style games, updates).
cp "$(dirname "$exe")"/*.exe "$(dirname "$exe")"/*.dll "$(dirname "$exe")"/*.config "$game/"
exe="$game/LanreTec.exe"
case "${LANG:-C}" in C|C.*|POSIX) export LANG=zh_CN.UTF-8 ;; esac
export MONO_IOMAP=all PATH="$root/stubs/path:$PATH"
cd "$game"
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe" "$@"; fi
exec xvfb-run -a -s "-screen 0 1024x768x24" mono "$exe" "$@"
