#!/usr/bin/env bash
# Stand-in for the shop's printer: CUPS with a PDF printer "PDF" as the default printer. What the
# programs print lands as a PDF file in ~/PDF/ of the user that printed (cups-pdf's own folder).
set -e
export DEBIAN_FRONTEND=noninteractive
if ! dpkg -s cups printer-driver-cups-pdf >/dev/null 2>&1; then
  apt-get update -qq
  apt-get install -y -qq cups printer-driver-cups-pdf poppler-utils >/dev/null
fi
pgrep -x cupsd >/dev/null || cupsd
for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
