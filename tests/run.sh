#!/bin/bash
# Builds everything, then runs the tests under Mono and Xvfb with the stand-ins started (in a network
# namespace with loopback only: see stubs/with-standins.sh). Exits non-zero when the build or a test fails.
set -e
cd "$(dirname "$0")/.."
dotnet build ZalbeLio.sln
export ZALBELIO_RUN="$(mktemp -d)" READER2_ANTENNAS=1101
# The program reads and writes dates day-first, as in its home culture (en-AU).
export LANG=en_AU.UTF-8
RUNNER="$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3" -name xunit.console.exe -path '*net48*' | head -1)"
unshare -n stubs/with-standins.sh "$ZALBELIO_RUN" env MONO_IOMAP=all \
    xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" tests/bin/Debug/net48/ZalbeLio.Tests.dll -noshadow "$@"
