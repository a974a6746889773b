#!/usr/bin/env bash
# Starts the program: builds it and the modem-line shim (stubs/modemlines.c), makes sure a printer
# system with a PDF printer runs (printer.sh), then opens the main window from the output folder
# with MONO_IOMAP=all and the shim.
set -e
root=$(cd "$(dirname "$0")" && pwd)
bash "$root/printer.sh"
gcc -shared -fPIC -o "$root/stubs/modemlines.so" "$root/stubs/modemlines.c" -ldl
dotnet build "$root/src" -nologo -v q
cd "$root/src/bin/Debug/net48"
MONO_IOMAP=all LD_PRELOAD="$root/stubs/modemlines.so" exec mono CYMERO.exe "$@"
