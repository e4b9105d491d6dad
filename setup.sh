#!/usr/bin/env bash
# Installs what ShortCut needs on Debian (as root), makes its locale, and starts the printer stand-in: CUPS with a
# cups-pdf queue "PDF" made the default, which prints pages as PDF files in $HOME/PDF.
set -e
packages="mono-devel libmono-system-windows-forms4.0-cil libmono-sqlite4.0-cil sqlite3 xvfb xauth
  cups printer-driver-cups-pdf poppler-utils hunspell-en-us fonts-dejavu-core fonts-liberation locales"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing
fi
# The Windows ANSI code page (1252), which Encoding.Default means to the program, comes with a
# Latin-1 locale.
locale -a | grep -qi '^en_US.iso88591$' || localedef -i en_US -f ISO-8859-1 en_US.ISO-8859-1
# A cupsd that is still shutting down may answer once and then drop the connection: try again until the queue is
# the default, starting cupsd whenever none runs.
for i in $(seq 60); do
  pgrep -x cupsd >/dev/null || cupsd || true
  if lpstat -r >/dev/null 2>&1 && { lpstat -p PDF >/dev/null 2>&1 ||
      lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd; } && lpadmin -d PDF; then
    break
  fi
  sleep 0.5
done
lpstat -d | grep -q 'PDF$'
