#!/usr/bin/env bash
# Builds every program and runs every test project under Mono on a virtual display.
set -e
cd "$(dirname "$0")"
dotnet build PcCareSuite.slnx
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
for tests in */tests/bin/Debug/net48/*.Tests.dll */tests/bin/Debug/net48/*.Tests.exe; do
    MONO_IOMAP=all xvfb-run -a -s "-noreset -screen 0 1024x768x24" mono "$runner" "$tests" -parallel none || status=1
done
exit $status
