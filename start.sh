#!/bin/bash
# Starts SuperGraphics.NET on an event folder (default: the current folder).
exe="$(cd "$(dirname "$0")" && pwd)/004_SuperGraphicsNET/src/bin/Release/net48/SuperGraphics.NET.exe"
cd "${1:-.}"
mkdir -p c:/SUPERGRAPHICS2020 SUPERGRAPHICS2020 /SUPERGRAPHICS2020 2>/dev/null
MONO_IOMAP=all exec mono "$exe"
