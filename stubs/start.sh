#!/usr/bin/env bash
# Starts iSplay here: builds it if needed, puts the IS1200 stand-in on the serial line
# (stubs/line.sh) and runs the program under Mono, under Xvfb when there is no DISPLAY.
here=$(cd "$(dirname "$0")" && pwd)
dotnet build -v q "$here/../src/iSplay.vbproj" > /dev/null || exit 1
run=(mono iSplay.exe)
[ -n "$DISPLAY" ] || run=(xvfb-run -a -s "-screen 0 1280x960x24" "${run[@]}")
cd "$here/../src/bin/Debug/net48" && bash "$here/line.sh" "${run[@]}"
