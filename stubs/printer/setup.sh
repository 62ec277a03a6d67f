#!/usr/bin/env bash
# Stand-in for a printer: Debian's CUPS with cups-pdf (apt-get install -y cups cups-pdf), a queue
# "PDF" that writes every job to a PDF file (root's jobs land in /root/PDF, others in ~/PDF, see
# /etc/cups/cups-pdf.conf). When no PDF printer exists: starts cupsd if it is not running, adds the
# queue and makes it the default. Needs root (as in CI); does nothing when the printer is there.
command -v lpadmin >/dev/null || { echo "printer: cups is not installed (apt-get install -y cups cups-pdf)" >&2; exit 0; }
if ! lpstat -r 2>/dev/null | grep -q "scheduler is running"; then
  cupsd || exit 0
  for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r 2>/dev/null | grep -q "scheduler is running" && break; sleep 0.5; done
fi
lpstat -v 2>/dev/null | grep -q "cups-pdf:/" && exit 0
lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd && lpadmin -d PDF
