#!/usr/bin/env bash
# Builds the program and the tests, then runs the tests under Mono on a virtual display.
set -eu
cd "$(dirname "$0")"
dotnet build -nologo -v q Tests.vbproj
cd bin/Debug/net48
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1280x900x24" mono xunit.console.exe Tests.dll -noshadow -noappdomain
