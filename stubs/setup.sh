#!/usr/bin/env bash
# Installs what MT2187 needs on Debian and starts the stand-ins for its hosts:
# PostgreSQL (for the Oracle server, db/start.sh) and CUPS with a cups-pdf queue PDF (for the printer).
set -euo pipefail
cd "$(dirname "$0")"
pkgs="mono-complete xvfb xauth xdotool imagemagick postgresql fonts-ipafont-gothic cups cups-pdf poppler-utils"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $pkgs >/dev/null
fi
bash db/start.sh
# プリンター: cups-pdf のキュー PDF
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 1 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
