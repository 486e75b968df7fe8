#!/bin/sh
# Starts the program on the stand-in catalogs of stubs/devices, with the stand-in site running.
# The built program is copied to run/ beside stubs/, where its datasheets stay between starts.
# Arguments are handed on: none opens the main window, one device name runs command-line mode.
top=$(cd "$(dirname "$0")/.." && pwd)
mkdir -p "$top/run"
cp -r "$top/src/bin/Release/net48/." "$top/run/"
cp "$top/stubs/devices/"*.xml "$top/run/devices/"
sh "$top/stubs/site.sh" 8642 >/dev/null 2>&1 &
site=$!
sleep 1
xvfb-run -a env MONO_IOMAP=all mono "$top/run/DatasheetManager.exe" "$@"
kill $site
