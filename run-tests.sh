#!/bin/bash
# Builds the program and its tests, then runs every test under Mono on an X display.
set -e
cd "$(dirname "$0")"
dotnet build tests/TaltaTra.Tests -c Release -nologo -v q
if [ -z "$DISPLAY" ]; then
  Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  XVFB=$!
  trap 'kill $XVFB 2>/dev/null || true' EXIT
  export DISPLAY=:99
  sleep 1
fi
export LANG=en_IN.UTF-8 MONO_IOMAP=all
cd tests/TaltaTra.Tests/bin/Release/net48
mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe TaltaTra.Tests.dll -noappdomain
