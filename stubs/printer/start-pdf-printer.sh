#!/usr/bin/env bash
# Stand-in for a printer: starts Debian's cups and adds a cups-pdf queue named PDF as the
# default printer, so the VB viewer's Stampa button has somewhere to print. Each printed page
# lands as a PDF file in ~/PDF (cups-pdf's own setting). Needs root, cups and
# printer-driver-cups-pdf.
set -eu
pgrep -x cupsd >/dev/null || cupsd
for _ in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_noopt.ppd
lpadmin -d PDF
