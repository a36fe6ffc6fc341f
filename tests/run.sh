#!/usr/bin/env bash
# Builds the program, its library, the stand-ins and the tests, then runs every test under Mono
# on the current display, or on Xvfb with the openbox window manager when none is set.
set -eu
cd "$(dirname "$0")/.."
dotnet build JKGranicaTaxFree.slnx -nologo -v q
export MONO_IOMAP=all FONTCONFIG_FILE="$PWD/fonts.conf" # Windows Forms' default font at its designed size
exe=tests/bin/Debug/net48/JKGranicaTaxFree.Tests.exe
if [ -n "${DISPLAY:-}" ]; then mono "$exe" "$@"; else
  xvfb-run -a -s "-screen 0 1280x1024x24" bash -c 'openbox >/dev/null 2>&1 & sleep 1; mono "$@"' - "$exe" "$@"
fi
