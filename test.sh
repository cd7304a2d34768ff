#!/bin/sh
# Builds ORADOTNET and runs its tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")"
sh scripts/setup.sh
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/ORADOTNET.Tests/ORADOTNET.Tests.vbproj
