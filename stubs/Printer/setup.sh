#!/bin/bash
# Printer stand-in set-up: installs CUPS, starts cupsd, builds and starts the printer stand-in
# (Printer.exe, a network printer on 127.0.0.1:9101 that writes each job it gets into
# /tmp/BatchPrintSW_Printer) and creates the CUPS queue "BatchPrintSW_Plotter" whose device it is.
# Run as root; safe to run again.
set -e
cd "$(dirname "$0")"
PORT=9101
OUT=/tmp/BatchPrintSW_Printer
export DEBIAN_FRONTEND=noninteractive
if ! dpkg -s cups cups-client >/dev/null 2>&1; then
    apt-get update -qq
    apt-get install -y -qq cups cups-client >/dev/null
fi
running() { lpstat -r 2>/dev/null | grep -q "scheduler is running"; }
running || cupsd
for i in $(seq 50); do running && break; sleep 0.2; done
dotnet build Printer.vbproj -nologo -v q >/dev/null
mkdir -p "$OUT"
if ! grep -qs Printer.exe "/proc/$(cat /tmp/BatchPrintSW_Printer.pid 2>/dev/null)/cmdline"; then
    nohup mono bin/Debug/net48/Printer.exe $PORT "$OUT" >/dev/null 2>&1 &
    echo $! > /tmp/BatchPrintSW_Printer.pid
fi
lpadmin -p BatchPrintSW_Plotter -E -v socket://127.0.0.1:$PORT -m drv:///sample.drv/generpcl.ppd 2>/dev/null
