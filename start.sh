#!/usr/bin/env bash
# Builds the program and the SQL Server stand-in, starts the stand-in on 127.0.0.1:1433 with
# stubs/SqlServer/example.sql (login sa, password secret), then starts the program under Mono.
set -eu
cd "$(dirname "$0")"
dotnet build -nologo -v q src/SQLAutoScripting.vbproj
dotnet build -nologo -v q stubs/SqlServer/SqlServer.vbproj
(cd stubs/SqlServer/bin/Debug/net48 && exec mono SqlServerStandIn.exe --port 1433 --password secret example.sql) &
server=$!
trap 'kill $server' EXIT
sleep 2
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then mono src/bin/Debug/net48/SQLAutoScripting.exe; else xvfb-run -a mono src/bin/Debug/net48/SQLAutoScripting.exe; fi
