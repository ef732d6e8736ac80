#!/usr/bin/env bash
# Builds the program and opens the customer window, under Xvfb where there is no screen.
set -e
cd "$(dirname "$0")"
./setup.sh
dotnet build src -nologo -v q
if [ -n "$DISPLAY" ]; then
    exec mono src/bin/Debug/net48/codefort.exe
fi
exec xvfb-run -a mono src/bin/Debug/net48/codefort.exe
