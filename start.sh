#!/bin/bash
# Builds everything, then starts the program from its build folder with the stand-ins started, their data
# in run/ (in a network namespace with loopback only: see stubs/with-standins.sh), under the current display,
# or Xvfb when there is none. The stand-ins stop with the program.
set -e
cd "$(dirname "$0")"
dotnet build ZalbeLio.sln
# The program reads and writes dates day-first, as in its home culture (en-AU).
export LANG=en_AU.UTF-8
mkdir -p src/bin/Debug/net48/Import src/bin/Debug/net48/Labels
# A restart (Application.Restart) starts the new copy as "mono <full path of ZalbeLio.exe>": it is waited for too.
unshare -n stubs/with-standins.sh run bash -c '
    cd src/bin/Debug/net48
    run="MONO_IOMAP=all mono ZalbeLio.exe; while pgrep -f \"mon[o] $PWD/ZalbeLio.exe\" >/dev/null; do sleep 1; done"
    if [ -n "$DISPLAY" ]; then bash -c "$run"
    else xvfb-run -a -s "-screen 0 1280x1024x24" bash -c "$run"; fi'
