#!/usr/bin/env bash
# Starts the program: the stand-ins it needs from stubs/ (when not already running), an X display
# when there is none, then the program under Mono from its output folder.
set -euo pipefail
root="$(cd "$(dirname "$0")" && pwd)"
export FONTCONFIG_FILE="$root/stubs/fonts/fonts.conf"
out="$root/GSPrestaShop/bin/Debug/net48"
[ -f "$out/GSPrestaShop.exe" ] || dotnet build "$root/GestionaleSemplice.slnx" -v q -nologo
bash "$root/stubs/SqlServer/start.sh"
bash "$root/mailserver.sh"
bash "$root/stubs/SmsGateway/start.sh"
bash "$root/stubs/Shop/start.sh"
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { rm -f /tmp/.X99-lock; Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
fi
cd "$out"
MONO_IOMAP=all LANG=it_IT.UTF-8 exec mono GSPrestaShop.exe "$@"
