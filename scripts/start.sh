#!/bin/bash
# Starts DLitePrinter: installs what it needs, starts the printer stand-in, builds and runs it
# under Mono on $DISPLAY (or on an Xvfb started here when $DISPLAY is empty).
set -e
cd "$(dirname "$0")/.."
. scripts/setup.sh
dotnet build src/DLitePrinter.vbproj
cd src/bin/Debug/net48
exec mono DLitePrinter.exe
