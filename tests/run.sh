#!/usr/bin/env bash
# Builds every part, the stand-ins and the tests, then runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build MelsaNor.slnx -c Release -nologo -v q -clp:ErrorsOnly
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1280x1024x24" mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" out/tests/Tests.dll "$@"
