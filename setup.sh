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
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
fi
lpadmin -d PDF
