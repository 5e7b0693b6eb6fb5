#!/usr/bin/env bash
# Builds everything and runs the tests (C# and VB) under Mono, with an X display and the
# stand-ins started; prints "N passed, N failed" last.
set -uo pipefail
root="$(cd "$(dirname "$0")" && pwd)"
export FONTCONFIG_FILE="$root/stubs/fonts/fonts.conf"
cd "$root"
dotnet build GestionaleSemplice.slnx -v q -nologo || exit 1
bash stubs/SqlServer/start.sh || exit 1
bash mailserver.sh || exit 1
bash stubs/SmsGateway/start.sh || exit 1
bash stubs/Shop/start.sh || exit 1
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { rm -f /tmp/.X99-lock; Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
fi
rm -rf TestResults
# One project after the other: both make the databases through the same server.
status=0
for t in tests/GS.Tests tests/GSPrestaShop.Tests; do
  # A screen test left waiting on a dialog would hold the run: each project gets 20 minutes at most.
  MONO_IOMAP=all LANG=it_IT.UTF-8 timeout 1200 dotnet test "$t" --no-build --logger trx --results-directory TestResults || status=1
done
python3 - <<'PY'
import glob, xml.etree.ElementTree as ET
p = f = 0
for t in glob.glob("TestResults/*.trx"):
    c = ET.parse(t).getroot().find(".//{*}Counters")
    p += int(c.get("passed")); f += int(c.get("failed")) + int(c.get("error", 0)) + int(c.get("timeout", 0))
print(f"{p} passed, {f} failed")
PY
exit $status
