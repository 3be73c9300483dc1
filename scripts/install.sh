#!/usr/bin/env bash
# Installs what MT2124 needs to build and run here: Mono with Windows Forms and the Japanese
# encodings, Xvfb and a Japanese font (Debian packages). The dotnet SDK and PostgreSQL 15 are
# expected on the machine.
set -euo pipefail
need=""
for p in mono-devel libmono-system-windows-forms4.0-cil libmono-i18n-cjk4.0-cil xvfb xauth fonts-ipafont-gothic; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $need
fi
