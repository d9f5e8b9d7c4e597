#!/bin/sh
# Stand-in for a printer: Debian's CUPS with its PDF printer (apt packages cups and
# printer-driver-cups-pdf). Starts the CUPS scheduler if it is not running and adds the
# printer "PDF" (backend cups-pdf) as the default, so Mono's PrintDialog lists it.
# Each print job leaves a PDF in ~/PDF of the user who printed (Out in /etc/cups/cups-pdf.conf).
# Run as root (or with sudo); run again after a restart of the machine to start the scheduler.
set -e

if ! lpstat -r 2>/dev/null | grep -q "scheduler is running"; then
    mkdir -p /run/cups
    cupsd
    i=0
    until lpstat -r 2>/dev/null | grep -q "scheduler is running"; do
        i=$((i + 1)); [ $i -le 50 ] || { echo "cupsd did not start" >&2; exit 1; }
        sleep 0.2
    done
fi

lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
lpstat -p PDF -d
