#!/usr/bin/env bash
# Stand-in for the serial infrared interface and one charge controller (see Device.vb).
# Builds the modem-line shim (modemlines.c) and the stand-in, makes a pty pair with socat, starts the
# stand-in on one end and prints the other end's path first: choose that path as the port in the
# program, which must run with LD_PRELOAD=stubs/modemlines.so. Runs until stopped (Ctrl+C).
# Usage: stubs/device.sh [table file (one "id value" a line)] [bus address] [image file]
set -e
here=$(cd "$(dirname "$0")" && pwd)
table=$(realpath "${1:-$here/controller.txt}")
address=${2:-16}
image=$(realpath -m "${3:-received_image.bin}")
[ "$here/modemlines.so" -nt "$here/modemlines.c" ] || gcc -shared -fPIC -o "$here/modemlines.so" "$here/modemlines.c" -ldl
[ "$here/bin/Device.exe" -nt "$here/Device.vb" ] || dotnet build "$here/Device.vbproj" -nologo -v q -o "$here/bin" >&2
dir=$(mktemp -d)
socat pty,raw,echo=0,link="$dir/port" pty,raw,echo=0,link="$dir/device" &
socat_pid=$!
trap 'kill $socat_pid $device_pid 2>/dev/null; rm -rf "$dir"' EXIT
trap exit TERM INT
while [ ! -e "$dir/device" ] || [ ! -e "$dir/port" ]; do sleep 0.1; done
mono "$here/bin/Device.exe" "$dir/device" "$table" "$address" "$image" &
device_pid=$!
echo "$dir/port"
wait $device_pid
