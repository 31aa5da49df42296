#!/usr/bin/env bash
# Starts CUPS and makes the cups-pdf queue "PDF" the default printer; its printouts land as PDFs
# in ~/PDF.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 1 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd -E 2>/dev/null
lpadmin -d PDF
