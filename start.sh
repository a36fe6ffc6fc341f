#!/usr/bin/env bash
# Starts the program here: the SQL Server stand-in (127.0.0.1,14330, data in stubs/SqlServer/optima.db),
# the TaxFree service stand-in (127.0.0.1:18089) and the program, whose service addresses come from
# stubs/TaxFree/JKGranicaTaxFreeOpt.exe.config. Stops the stand-ins when the program closes.
set -eu
cd "$(dirname "$0")"
dotnet build JKGranicaTaxFree.slnx -nologo -v q
out=src/bin/Debug/net48
cp stubs/TaxFree/JKGranicaTaxFreeOpt.exe.config "$out/"
mono stubs/SqlServer/bin/Debug/net48/SqlServerStub.exe 14330 "$PWD/stubs/SqlServer/optima.db" & sql=$!
mono stubs/TaxFree/bin/Debug/net48/TaxFreeStub.exe 18089 & soap=$!
trap 'kill $sql $soap 2>/dev/null' EXIT
sleep 2
export MONO_IOMAP=all FONTCONFIG_FILE="$PWD/fonts.conf" # Windows Forms' default font at its designed size
export CDN_OPTIMA_POLACZENIE="Data Source=127.0.0.1,14330;Initial Catalog=CDN_Firma;User ID=sa;Password=sa"
if [ -n "${DISPLAY:-}" ]; then mono "$out/JKGranicaTaxFreeOpt.exe"; else xvfb-run -a -s "-screen 0 1280x1024x24" mono "$out/JKGranicaTaxFreeOpt.exe"; fi
