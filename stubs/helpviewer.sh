#!/bin/sh
# Help viewer stand-in for the Windows help viewer: Mono's Help.ShowHelp starts the program named
# by MONO_HELP_VIEWER (run.sh sets it to this file) with FILE.chm or FILE.chm::/topic. Debian's
# xchm opens a topic as file:FILE.chm#xchm:/topic, so the one form is turned into the other.
case "$1" in
    *::*) exec xchm "file:${1%%::*}#xchm:${1#*::}" ;;
    *) exec xchm "$1" ;;
esac
