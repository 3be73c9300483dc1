#!/usr/bin/env bash
# Builds MT2124 and runs its tests against the sample database, under Xvfb.
set -uo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
bash "$root/scripts/install.sh" || exit 1
bash "$root/scripts/db.sh" start || exit 1
dotnet build -c Release "$root/tests/MT2124.Tests/MT2124.Tests.vbproj" || exit 1
cd "$root/tests/MT2124.Tests/bin/Release/net48" || exit 1
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1400x1000x24" \
  mono xunit.console.exe MT2124.Tests.dll -noshadow -parallel none -xml results.xml
rc=$?
python3 - <<'PY'
import xml.etree.ElementTree as ET
a = ET.parse("results.xml").getroot().find("assembly")
print(f"{int(a.get('passed'))} passed, {int(a.get('failed')) + int(a.get('errors'))} failed")
PY
exit $rc
