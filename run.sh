#!/usr/bin/env bash
# Starts Virtual Font Folder under Mono on the Windows stand-in, passing its arguments on
# (for example /m to start minimized). Without a display it runs under Xvfb.
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
. stubs/windows.sh
# The help file opens in Debian's xchm, through the viewer stand-in.
export MONO_HELP_VIEWER="$PWD/stubs/helpviewer.sh"
exe=src/bin/Debug/net48/VirtualFontFolder.exe
if [ -n "$DISPLAY" ]; then
    exec mono "$exe" "$@"
fi
# IceWM, where installed, is the window manager, taskbar and tray.
exec xvfb-run -a -s '-screen 0 1280x1024x24' bash -c 'command -v icewm >/dev/null && icewm & exec mono "$@"' run "$exe" "$@"
