#!/usr/bin/env bash
# Starts or stops, on 127.0.0.1, the servers that stand for hosts that are not here:
# - the cloud folder: Debian's FTP server (python3-pyftpdlib) on $CLOUDFTPPORT (2121), account
#   fenne / dex, serving <folder>/Cloud;
# - the tracker service stand-in (stubs/TrackerServer) on $TRACKERPORT (8090), with the mailbox
#   <folder>/Mailbox and the positions file <folder>/positions.csv;
# - with "sftp": Debian's sshd for SFTP on $CLOUDSFTPPORT (2222), account fdxcloud / dex (a
#   local user that it makes), whose home folder is its cloud folder.
# Usage: stubs/servers.sh start <folder> [sftp] | stubs/servers.sh stop <folder>
set -u
top=$(cd "$(dirname "$0")/.." && pwd)
dir=$(mkdir -p "$2" && cd "$2" && pwd)
if [ "$1" = stop ]; then
  [ -f "$dir/servers.pid" ] && kill $(cat "$dir/servers.pid") 2>/dev/null
  rm -f "$dir/servers.pid"
  exit 0
fi
mkdir -p "$dir/Cloud" "$dir/Mailbox"
dotnet build "$top/stubs/TrackerServer" 2>&1 | grep -E " error |Build succeeded" | sort -u
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "${CLOUDFTPPORT:-2121}" -w -d "$dir/Cloud" -u fenne -P dex >"$dir/ftp.log" 2>&1 &
echo $! >"$dir/servers.pid"
mono "$top/stubs/TrackerServer/bin/Debug/net48/TrackerServer.exe" "${TRACKERPORT:-8090}" "$dir/Mailbox" "$dir/positions.csv" >"$dir/tracker.log" 2>&1 &
echo $! >>"$dir/servers.pid"
if [ "${3:-}" = sftp ]; then
  id fdxcloud >/dev/null 2>&1 || useradd -m fdxcloud
  echo fdxcloud:dex | chpasswd
  mkdir -p /run/sshd
  [ -f "$dir/hostkey" ] || ssh-keygen -q -t ed25519 -N "" -f "$dir/hostkey"
  printf 'ListenAddress 127.0.0.1\nPort %s\nHostKey %s\nPasswordAuthentication yes\nUsePAM no\nPidFile %s\nSubsystem sftp internal-sftp\n' \
    "${CLOUDSFTPPORT:-2222}" "$dir/hostkey" "$dir/sshd.pid" >"$dir/sshd_config"
  /usr/sbin/sshd -D -f "$dir/sshd_config" >"$dir/sshd.log" 2>&1 &
  echo $! >>"$dir/servers.pid"
fi
sleep 2
