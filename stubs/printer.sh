#!/usr/bin/env bash
# Stand-in for a printer, a device this machine has not got: Debian's CUPS scheduler with the
# cups-pdf queue "PDF" as the default printer. Each print job becomes a PDF file (see Out in
# /etc/cups/cups-pdf.conf). Needs root and the packages cups and cups-pdf.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 1 40); do lpstat -r >/dev/null 2>&1 && break; sleep 0.25; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
lpadmin -d PDF
