#!/usr/bin/env bash
# Starts the program here with the stand-ins: a socat pseudo-terminal pair, one end linked at
# /dev/ttyUSB0, the dongle stand-in serving the other with a node table (nodes.txt unless one is
# named), and the program under Mono with the native stand-ins. What it started stops with it.
set -e
here=$(cd "$(dirname "$0")" && pwd)
table=$(realpath "${1:-$here/nodes.txt}")
dotnet build "$here/../src" -nologo -v q
dotnet build "$here/Dongle" -nologo -v q
end=$(mktemp -u /tmp/dongle.XXXXXX)
socat pty,raw,echo=0,link=/dev/ttyUSB0 pty,raw,echo=0,link="$end" &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
while [ ! -e "$end" ]; do sleep 0.1; done
mono "$here/Dongle/bin/Debug/net48/Dongle.exe" "$end" "$table" &
"$here/with-stubs.sh" mono "$here/../src/bin/Debug/net48/NodeDiscoverUtility.exe"
