#!/usr/bin/env bash
# Stand-in for a printer: CUPS with the cups-pdf backend, which Mono's printing uses. Installs both
# when missing, starts cupsd when it is not running (there is no service manager here) and adds the
# queue PDF as the default printer when it is missing. Printed pages land as PDF files in the PDF
# folder of the user's home.
set -u
if [ ! -x /usr/sbin/cupsd ] || [ ! -e /usr/lib/cups/backend/cups-pdf ]; then
  apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y cups printer-driver-cups-pdf || exit 1
fi
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd || exit 1
for i in $(seq 20); do lpstat -r 2>/dev/null | grep -q "scheduler is running" && break; sleep 0.5; done
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null && lpoptions -d PDF >/dev/null || exit 1
fi
