#!/bin/bash
# Starts the updater on the install folder given as its argument, from the current folder (the
# program starts it from the install folder, where Mono looks for the program to restart), with
# the Windows Installer stand-ins of ../stubs on the PATH, on $DISPLAY or else under Xvfb.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
if [ -z "$DISPLAY" ]; then exec xvfb-run -a bash "$0" "$@"; fi
dotnet build -nologo -v q "$here/src/Update.vbproj" >/dev/null
export MONO_IOMAP=all PATH="$here/../stubs:$PATH"
# The updater does its work once its window is activated, which takes a window manager.
if ! xdotool get_num_desktops >/dev/null 2>&1; then
    openbox >/dev/null 2>&1 &
    until xdotool get_num_desktops >/dev/null 2>&1 || ! kill -0 $! 2>/dev/null; do sleep 0.1; done
fi
exec mono "$here/src/bin/Debug/net48/Update.exe" "$@"
