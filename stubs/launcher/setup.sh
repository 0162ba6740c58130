#!/bin/bash
# Lays out a stand-in program folder for the launcher in $1: the host stand-in (host/) under
# each program name the launcher starts, and placeholder documents and samples. Run after
# test.sh (or the build lines in it) has built stubs/launcher/bin/.
set -e
bin=$(cd "$(dirname "$0")" && pwd)/bin
app=$1
mkdir -p "$app/Tools" "$app/Docs" "$app/Samples"
for f in BldEdit51.Exe Tools/BldXml.Exe Tools/ChartCnv.Exe Tools/E2C.Exe BldEditW.exe wiseupdt.exe; do
    cp "$bin/Host.exe" "$app/$f"
done
for f in Docs/About.htm Docs/history.htm; do echo "<html><body>placeholder</body></html>" > "$app/$f"; done
for f in Docs/Tutrial.pdf BE5.CHM Samples/Sample_RC.ble Samples/Sample_S.ble; do echo placeholder > "$app/$f"; done
