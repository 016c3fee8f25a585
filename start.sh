#!/bin/bash
# Starts SuperGraphics.NET on an event folder (default: the current folder).
top="$(cd "$(dirname "$0")" && pwd)"
exe="$top/004_SuperGraphicsNET/src/bin/Release/net48/SuperGraphics.NET.exe"
cd "${1:-.}"
export PATH="$top/stubs/regedit:$PATH"
# c:\SUPERGRAPHICS2020, C:\SUPERGRAPHICS2020 and \SUPERGRAPHICS2020 are one program folder, as on Windows.
mkdir -p c: SUPERGRAPHICS2020 /SUPERGRAPHICS2020
[ -e c:/SUPERGRAPHICS2020 ] || ln -s /SUPERGRAPHICS2020 c:/SUPERGRAPHICS2020
[ -e C: ] || ln -s c: C:
MONO_IOMAP=all LD_PRELOAD="$top/stubs/pty/libptyshim.so" exec mono "$exe"
