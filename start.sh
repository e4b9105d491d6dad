#!/usr/bin/env bash
# Starts ShortCut under Mono, from the working folder ./work (where it writes deliver.bch and its
# reports; C:\Temp stands as the folder work/C:/Temp), with a display: Xvfb where there is none.
set -e
cd "$(dirname "$0")"
bash setup.sh
[ -f src/bin/Debug/net48/ShortCut.exe ] || dotnet build src/ShortCut.vbproj
mkdir -p "work/C:/Temp"
cd work
export MONO_IOMAP=all
export LC_ALL=en_US.ISO-8859-1
# The forms' Windows fonts are matched to free fonts of the same widths.
export FONTCONFIG_FILE=$PWD/../fonts.conf
if [ -n "$DISPLAY" ]; then
  exec mono ../src/bin/Debug/net48/ShortCut.exe "$@"
else
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono ../src/bin/Debug/net48/ShortCut.exe "$@"
fi
