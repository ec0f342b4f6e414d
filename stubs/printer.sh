#!/usr/bin/env bash
# Stand-in for a printer (a device, not rebuilt here): installs Debian's CUPS with its PDF printer,
# starts cupsd and makes a default queue "PDF" that writes each print job as a PDF file into
# ~/PDF of the user who prints. Run as root; safe to run again.
set -e
if ! command -v cupsd >/dev/null || [ ! -e /usr/lib/cups/backend/cups-pdf ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q cups printer-driver-cups-pdf >/dev/null
fi
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 1 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E 2>/dev/null \
  || lpadmin -p PDF -v cups-pdf:/ -E
lpadmin -d PDF
lpstat -d
