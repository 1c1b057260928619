#!/bin/bash
# Builds every part (the programs, the libraries, the stand-ins and the tests) and runs the tests
# under Mono. Tests that open forms need a display: xvfb-run gives one when none is set.
set -e
cd "$(dirname "$0")"
dotnet build MiniFB_Suite.sln -nologo -v q -clp:ErrorsOnly
export MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
if [ -z "$DISPLAY" ]; then
  exec xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -noshadow "$@"
fi
exec mono "$runner" tests/bin/Debug/net48/Tests.dll -noshadow "$@"
