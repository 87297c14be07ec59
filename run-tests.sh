#!/bin/bash
# Builds the program, the SQL Server stand-in and the tests, starts the stand-in and an X display,
# then runs every test under Mono.
set -e
cd "$(dirname "$0")"
dotnet build stubs/SqlServer -c Release -nologo -v q -clp:NoSummary\;ErrorsOnly
dotnet build tests/TaltaTra.Tests -c Release -nologo -v q -clp:NoSummary\;ErrorsOnly
PIDS=""
trap 'kill $PIDS 2>/dev/null || true' EXIT
dotnet stubs/SqlServer/bin/Release/net10.0/SqlServerStandIn.dll --run Master=src/Database/Next_Message.sql &
PIDS="$PIDS $!"
if [ -z "$DISPLAY" ]; then
  Xvfb :98 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  PIDS="$PIDS $!"
  export DISPLAY=:98
  sleep 1
  # A window manager makes forms active, which SendKeys needs.
  openbox >/dev/null 2>&1 &
  PIDS="$PIDS $!"
fi
# Wait until the stand-in accepts connections.
for i in $(seq 1 60); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.5; done
export LANG=en_IN.UTF-8 MONO_IOMAP=all
cd tests/TaltaTra.Tests/bin/Release/net48
mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe TaltaTra.Tests.dll -noappdomain
