#!/usr/bin/env bash
# Builds everything, starts the SQL Server stand-in and runs the tests under Mono, on a
# virtual display with a window manager (the form's Enter key needs an active window).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build All.slnx
COMPANY_DSN=$(bash stubs/sqlserver/start.sh)
export COMPANY_DSN MONO_IOMAP=all
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
xvfb-run -a bash -c "openbox & sleep 1; mono '$runner' tests/bin/Debug/net48/Tests.dll"
