#!/usr/bin/env bash
# Starts CUPS (if it is not running) with a PDF printer, cups-pdf, as the default printer, so a
# printed page lands as a PDF file (see README.md for where). Run as root; build.sh installs both.
set -euo pipefail
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 100); do lpstat -r 2>/dev/null | grep -q "scheduler is running" && break; sleep 0.2; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
