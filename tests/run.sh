#!/usr/bin/env bash
# Installs what is needed, builds ShortCut and its tests, and runs the tests under Mono and Xvfb.
set -eo pipefail
cd "$(dirname "$0")/.."
bash setup.sh
export HOME=${HOME:-$(getent passwd "$(id -un)" | cut -d: -f6)}
dotnet build -nologo -v q tests/ShortCut.Tests.vbproj
cd tests/bin/Debug/net48
LC_ALL=en_US.ISO-8859-1 FONTCONFIG_FILE=$PWD/../../../../fonts.conf MONO_IOMAP=all timeout 1200 xvfb-run -a -s "-screen 0 1280x1024x24" mono ShortCut.Tests.exe "$@"
