#!/usr/bin/env bash
# Builds and starts the program under Xvfb (display :99 unless DISPLAY is set), with a data root
# that has DesktopData/K-DB.sqlite made from K-DB.sql. DATAROOT picks the data root (default: the
# program's own default, <My Documents>/Daldarix; Mono's My Documents is $HOME). It also starts the
# servers that stand for the cloud folder and the tracker service (see README).
set -eu
top=$(cd "$(dirname "$0")" && pwd)
export MONO_IOMAP=all LANG=en_GB.UTF-8
. "$top/.ci/services"
dotnet build "$top/fenneDex/src" 2>&1 | grep -E " error |Build succeeded" | sort -u
app="$top/fenneDex/src/bin/Debug/net48"
root="${DATAROOT:-$HOME/Daldarix}"
mkdir -p "$root/DesktopData"
[ -n "${DATAROOT:-}" ] && echo -n "$root" > "$app/Redirect.txt"
[ -f "$root/DesktopData/K-DB.sqlite" ] || sqlite3 "$root/DesktopData/K-DB.sqlite" < "$top/welsaRio/src/K-DB.sql"
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1920x1200x24 >/dev/null 2>&1 & sleep 1; }
fi
# The cloud folder's FTP server and the tracker stand-in, which is also the WMS service
# (stubs/servers.sh, in <data root>/Servers), stopped when the program ends, and the settings that
# point at them.
servers="$root/Servers"
bash "$top/stubs/servers.sh" stop "$servers"
bash "$top/stubs/servers.sh" start "$servers"
trap 'bash "$top/stubs/servers.sh" stop "$servers"' EXIT
cfg="$root/K-DesktopConfig.TXT"
touch "$cfg"
for kv in FTPHOST=127.0.0.1 FTPPORT="${CLOUDFTPPORT:-2121}" FTPUSER=fenne FTPPASSWORD=dex TRACKERSERVER="http://127.0.0.1:${TRACKERPORT:-8090}" \
    WMSSERVER="http://127.0.0.1:${TRACKERPORT:-8090}/wms?LAYERS=basemap&SRS=EPSG:27700"; do
  sed -i "/^${kv%%=*}:/d" "$cfg"
  echo "${kv%%=*}:\"${kv#*=}\"," >>"$cfg"
done
# The folder that stands for the Windows Mobile device (stubs/DeviceRAPI); present when it exists.
export DEVICEFOLDER="${DEVICEFOLDER-$root/Device}"
cd "$app" && mono fenneDex.exe
