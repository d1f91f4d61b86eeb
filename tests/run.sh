#!/bin/bash
# Builds everything, runs the tests under Mono and Xvfb. Exits non-zero when the build or a test fails.
set -e
cd "$(dirname "$0")/.."
dotnet build ZalbeLio.sln
RUNNER="$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3" -name xunit.console.exe -path '*net48*' | head -1)"
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" tests/bin/Debug/net48/ZalbeLio.Tests.dll "$@"
