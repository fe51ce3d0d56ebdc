#!/usr/bin/env bash
# Builds and starts the program under Xvfb (display :99 unless DISPLAY is set), with a data root
# that has DesktopData/K-DB.sqlite made from K-DB.sql. DATAROOT picks the data root (default: the
# program's own default, <My Documents>/Daldarix; Mono's My Documents is $HOME).
set -eu
top=$(cd "$(dirname "$0")" && pwd)
export MONO_IOMAP=all LANG=en_GB.UTF-8
. "$top/.ci/services" || true
dotnet build "$top/002_fenneDex/src" 2>&1 | grep -E " error |Build succeeded" | sort -u
app="$top/002_fenneDex/src/bin/Debug/net48"
root="${DATAROOT:-$HOME/Daldarix}"
mkdir -p "$root/DesktopData"
[ -n "${DATAROOT:-}" ] && echo -n "$root" > "$app/Redirect.txt"
[ -f "$root/DesktopData/K-DB.sqlite" ] || sqlite3 "$root/DesktopData/K-DB.sqlite" < "$top/001_welsaRio/src/K-DB.sql"
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1400x900x24 >/dev/null 2>&1 & sleep 1; }
fi
cd "$app" && exec mono fenneDex.exe
