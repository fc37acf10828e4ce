#!/usr/bin/env bash
# Stand-in for the program's update server (updates.example), which can't be had here: points the
# name at this machine and serves stubs/updates/ as plain static files on 127.0.0.1:80.
# Usage: bash stubs/update-server.sh [stop]
set -eu
cd "$(dirname "$0")"
pkill -f "http.server 80 --bind 127.0.0.1" || true
[ "${1:-}" = stop ] && exit 0
grep -q "updates.example" /etc/hosts || echo "127.0.0.1 updates.example" >> /etc/hosts
nohup python3 -m http.server 80 --bind 127.0.0.1 --directory updates >/dev/null 2>&1 &
for _ in $(seq 50); do python3 -c "import urllib.request as u; u.urlopen('http://updates.example/softwares/versions/simple_file_encryption.txt')" 2>/dev/null && exit 0; sleep 0.1; done
echo "update stand-in did not start" >&2; exit 1
