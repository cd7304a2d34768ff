#!/bin/sh
# Starts ORADOTNET: installs what is missing, builds, and runs it under Mono (under Xvfb when
# there is no display). Log in with SYSTEM / manager on ORCL (see README).
set -e
cd "$(dirname "$0")"
sh scripts/setup.sh
dotnet build src/ORADOTNET.vbproj
cd src/bin/Debug/net48
export MONO_IOMAP=all LANG=ja_JP.UTF-8
if [ -n "$DISPLAY" ]; then
    exec mono ORADOTNET.exe
else
    exec xvfb-run -a -s "-screen 0 1280x1024x24" mono ORADOTNET.exe
fi
