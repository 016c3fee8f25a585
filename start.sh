#!/bin/bash
# Starts SuperGraphics.NET on an event folder (default: the current folder).
top="$(cd "$(dirname "$0")" && pwd)"
exe="$top/004_SuperGraphicsNET/src/bin/Release/net48/SuperGraphics.NET.exe"
cd "${1:-.}"
mkdir -p c:/SUPERGRAPHICS2020 SUPERGRAPHICS2020 /SUPERGRAPHICS2020 2>/dev/null
MONO_IOMAP=all LD_PRELOAD="$top/stubs/pty/libptyshim.so" exec mono "$exe"
