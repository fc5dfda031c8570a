#!/usr/bin/env bash
# Printer stand-in: a CUPS-PDF queue named PDF, the default printer. A printed page lands as a
# PDF in ~/PDF. Starts cupsd when it is not running; safe to run again.
pgrep -x cupsd >/dev/null || cupsd
for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
