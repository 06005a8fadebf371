#!/usr/bin/env bash
# Plain stand-in for a printer (this machine has none): the CUPS queue "StandInPrinter", made the
# default, whose jobs go nowhere. Mono's PrintDocument wants an installed printer even to print to a
# file (PrinterSettings.PrintToFile), which it then writes itself as PostScript. Needs root, cupsd and
# lpadmin (Debian cups-daemon, cups-client); starts cupsd when it is not running (a socket file may
# be left over from an ended one).
set -eu
running() { LC_ALL=C lpstat -r 2>/dev/null | grep -qx 'scheduler is running'; }
running || cupsd
for _ in $(seq 50); do running && break; sleep 0.1; done
lpstat -p StandInPrinter >/dev/null 2>&1 || lpadmin -p StandInPrinter -E -v ipp://127.0.0.1:631/printers/none -m raw 2>/dev/null
lpadmin -d StandInPrinter
