#!/bin/bash
# Builds MisaLin with its library, stand-ins and tests, then runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/MisaLin.Tests/MisaLin.Tests.vbproj -c Release -o tests/.bin -nologo -v q
RUNNER=$(ls ~/.nuget/packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe)
cd tests/.bin
export LANG=pl_PL.UTF-8 MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1400x900x24" mono "$RUNNER" MisaLin.Tests.dll --noresult --labels=Before "$@"
