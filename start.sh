#!/usr/bin/env bash
# Starts the program: builds it and the modem-line shim (stubs/modemlines.c), makes sure a printer
# system with a PDF printer runs (Mono's print preview needs an installed printer), then opens the
# main window from the output folder with MONO_IOMAP=all and the shim.
set -e
root=$(cd "$(dirname "$0")" && pwd)
if ! command -v cupsd >/dev/null || [ ! -e /usr/share/ppd/cups-pdf ]; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y cups printer-driver-cups-pdf
fi
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r 2>/dev/null | grep -q "is running"; do sleep 0.2; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd
gcc -shared -fPIC -o "$root/stubs/modemlines.so" "$root/stubs/modemlines.c" -ldl
dotnet build "$root/src" -nologo -v q
cd "$root/src/bin/Debug/net48"
MONO_IOMAP=all LD_PRELOAD="$root/stubs/modemlines.so" exec mono CYMERO.exe "$@"
