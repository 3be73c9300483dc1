#!/usr/bin/env bash
# Builds MT2124, starts the sample database and runs the program (under Xvfb when there is no
# display). Arguments are passed on: a first argument 1-6 selects the period option.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
bash "$root/scripts/install.sh"
bash "$root/scripts/db.sh" start
dotnet build -c Release "$root/src/MT2124.vbproj"
cd "$root/src/bin/Release/net48"
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  exec mono MT2124.exe "$@"
else
  exec xvfb-run -a -s "-screen 0 1400x1000x24" mono MT2124.exe "$@"
fi
