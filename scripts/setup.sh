#!/bin/sh
# Installs what ORADOTNET needs on a Debian machine (Mono, Xvfb, a CJK font, SQLite, CUPS with a
# PDF printer) when it is missing, and makes sure the PDF printer queue is there and running.
set -e
need=""
for p in mono-complete xvfb xauth cups printer-driver-cups-pdf fonts-ipafont-gothic sqlite3 libsqlite3-0; do
    dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $need
fi
# Mono prints through CUPS: a cups-pdf queue named PDF, the default, writes each job to ~/PDF.
pgrep -x cupsd >/dev/null || cupsd
for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
