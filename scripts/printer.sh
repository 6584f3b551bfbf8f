#!/usr/bin/env bash
# The slip printer for VisitorManagement (006): starts CUPS when it is not running and adds the
# queue VisitorSlip, a PDF printer (cups-pdf) that writes each printed slip to ~/PDF.
# In the program choose the printer VisitorSlip in the system settings (slip printing on).
set -euo pipefail
sudo=""; [ "$(id -u)" = 0 ] || sudo=sudo
running() { [ "$(LC_ALL=C lpstat -r 2>/dev/null)" = "scheduler is running" ]; }   # lpstat -r exits 0 either way
running || $sudo cupsd
for i in 1 2 3 4 5; do running && break; sleep 1; done
lpstat -p VisitorSlip >/dev/null 2>&1 ||
  $sudo lpadmin -p VisitorSlip -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
lpstat -p VisitorSlip
