#!/bin/bash
# Builds everything, runs the setup step, then runs the tests under Mono on an Xvfb display.
set -e
cd "$(dirname "$0")"
dotnet build MyMovies.sln -nologo -v q
./setup.sh
export MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
set +e
# No reset of the X server when its last client leaves: the add-in hosts come and go during the tests.
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono "$runner" tests/bin/Debug/net48/MyMovies.Tests.dll -noshadow -xml tests/bin/results.xml
status=$?
set -e
passed=$(grep -o 'passed="[0-9]*"' tests/bin/results.xml | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' tests/bin/results.xml | head -1 | tr -dc 0-9)
echo "${passed:-0} passed, ${failed:-0} failed"
exit $status
