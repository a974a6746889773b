#!/usr/bin/env bash
# Makes sure a printer system with a PDF printer named PDF runs (Mono's print preview needs an
# installed printer; PRINT writes the sheet as a PDF into ~/PDF of the user who prints).
set -e
if ! command -v cupsd >/dev/null || [ ! -e /usr/share/ppd/cups-pdf ]; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y cups printer-driver-cups-pdf
fi
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r 2>/dev/null | grep -q "is running"; do sleep 0.2; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd
