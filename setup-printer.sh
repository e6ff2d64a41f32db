#!/usr/bin/env bash
# A real printer for Mono's print dialog and preview: CUPS with the cups-pdf printer "PDF" as the
# default destination. Printed pages land as PDF files in ~/PDF.
set -eu
pgrep -x cupsd >/dev/null || cupsd
for _ in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.1; done
lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E 2>/dev/null
lpadmin -d PDF
