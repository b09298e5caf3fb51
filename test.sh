#!/usr/bin/env bash
# Builds Virtual Font Folder and runs its tests under Mono on Xvfb, on the Windows stand-in
# (stubs/), first installing from Debian what this machine lacks.
set -e
cd "$(dirname "$0")"
missing=
for p in mono-complete xvfb xauth icewm xdotool x11-utils gcc fp-utils fonts-dejavu-core fonts-freefont-otf; do
    dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
done
if [ -n "$missing" ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $missing
fi
# The tests install fonts and save settings: into folders and a machine registry of their own.
export VFF_FONTS_FOLDER=$(mktemp -d) MONO_REGISTRY_PATH=$(mktemp -d) XDG_CONFIG_HOME=$(mktemp -d)
. stubs/windows.sh
xvfb-run -a -s '-screen 0 1280x1024x24' bash -c 'icewm & dotnet test tests/VirtualFontFolder.Tests "$@"' test "$@"
