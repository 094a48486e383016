#!/usr/bin/env bash
# Builds NorreLor and starts it under Mono as a user would, from the folder it is called in:
# C:\DCSData\Settings\cloudSettings.ini is read there as C:/DCSData/Settings/cloudSettings.ini.
set -euo pipefail
root="$(cd "$(dirname "$0")/.." && pwd)"
source "$root/scripts/deps.sh"
dotnet build "$root/src" -c Release
# The Run key that StartUp opens, which a Windows profile always has.
mkdir -p ~/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run
if [ -n "${DISPLAY:-}" ]; then
  exec mono "$root/src/bin/Release/net48/NorreLor.exe"
else
  # A system tray on the virtual display, for the tray icon and its menu (Open, Exit, Restart).
  if ! command -v trayer >/dev/null; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q trayer
  fi
  exec xvfb-run -a -s "-screen 0 1280x1024x24" bash -c \
    'trayer --edge bottom --align right --widthtype pixel --width 200 --height 32 & exec mono "$0"' \
    "$root/src/bin/Release/net48/NorreLor.exe"
fi
