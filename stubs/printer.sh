#!/usr/bin/env bash
# Stands for the printer: starts Debian's CUPS scheduler when it is not running and makes its PDF
# printer (cups-pdf) the default queue, so Mono's printing ends as a PDF file in ~/PDF.
running() { lpstat -r 2>/dev/null | grep -q "scheduler is running"; }
running || cupsd
for _ in $(seq 50); do running && break; sleep 0.1; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
lpstat -d 2>/dev/null | grep -q ': PDF$' || lpadmin -d PDF
