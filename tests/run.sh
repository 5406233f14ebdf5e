#!/usr/bin/env bash
# Builds everything and runs the tests under Mono and Xvfb, with the SQL Server stand-in on a
# fresh data folder and a device folder made for the run. Usage: bash tests/run.sh
set -u
cd "$(dirname "$0")/.."
dotnet build stubs/SqlServer/SqlServer.vbproj -nologo -v q && dotnet build tests/Tests.vbproj -nologo -v q || exit 1
run=$(mktemp -d)
export AMS_DATA_FOLDER=$run/data AMS_DEVICE_FOLDER=$run/device MONO_IOMAP=all
mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe "$AMS_DATA_FOLDER" > "$run/sqlserver.log" 2>&1 &
server=$!
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.2; done
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/Tests.dll -noshadow -parallel none
status=$?
kill $server
exit $status
