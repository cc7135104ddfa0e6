#!/bin/bash
# Builds the program and its tests and runs the tests (xunit under Mono, with the printer stand-in).
set -e
cd "$(dirname "$0")/.."
. scripts/setup.sh
dotnet build tests/Tests.vbproj
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
    tests/bin/Debug/net48/Tests.dll -noshadow
