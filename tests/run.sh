#!/bin/sh
# Builds everything (the program, the stand-ins, the tests) and runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build CTR.slnx -v q -nologo
cd tests/bin/Debug/net48
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1024x768x24" mono "$runner" CTR.Tests.dll -noshadow -parallel none "$@"
