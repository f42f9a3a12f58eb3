#!/bin/bash
# Builds the toolbox and the stand-in update site's setup.exe, then starts the toolbox under Mono
# (under Xvfb when there is no display), with the stand-in phone of stubs/Phone first on PATH. With
# --real-phone, this computer's adb and fastboot serve a phone on USB instead. PHONE_DIR names the
# stand-in phone's folder (made on first start); View Help opens the help file in xchm unless
# MONO_HELP_VIEWER names another viewer.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/src/AndroidUltimateToolboxPro.vbproj" -nologo -v q
dotnet build "$here/stubs/UpdateSite/StandInSetup.vbproj" -nologo -v q
export PATH="$here/setup/launchers:$PATH"
if [ "${1:-}" != "--real-phone" ]; then
    dotnet build "$here/stubs/Phone/Phone.vbproj" -nologo -v q
    export PHONE_DIR="${PHONE_DIR:-$HOME/.standin-phone}"
    [ -f "$PHONE_DIR/state" ] || mono "$here/stubs/Phone/bin/Phone.exe" init "$PHONE_DIR"
    export PATH="$here/stubs/Phone:$PATH"
fi
export MONO_IOMAP=all MONO_HELP_VIEWER="${MONO_HELP_VIEWER:-xchm}"
app=("mono" "$here/src/bin/Debug/net48/AndroidUltimateToolboxPro.exe")
if [ -n "${DISPLAY:-}" ]; then exec "${app[@]}"; else exec xvfb-run -a -s "-screen 0 1280x1024x24" "${app[@]}"; fi
