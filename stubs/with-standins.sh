#!/bin/bash
# Runs a command with the stand-ins of stubs/ started, their data under the folder given as $1, and stops
# them after: SQL Server (127.0.0.1,1433, instance CYROFEN), two Alien readers (127.0.0.1:23 and
# 127.0.0.2:23, tag files reader1.txt and reader2.txt) and the RFIDIntegration web service (127.0.0.1:7047,
# folder nav). Run it in a network namespace of its own (unshare -n), where loopback is the only interface,
# so that Mono resolves this machine's name to 127.0.0.1 and <machine>\CYROFEN reaches the stand-in.
run="$(mkdir -p "$1" && cd "$1" && pwd)"; shift
stubs="$(cd "$(dirname "$0")" && pwd)"
ip link set lo up
mkdir -p "$run/sql" "$run/nav"
touch "$run/reader1.txt" "$run/reader2.txt"
dotnet "$stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" "$run/sql" >"$run/sqlserver.log" 2>&1 &
pids=($!)
dotnet "$stubs/AlienRFID/Reader/bin/Debug/net10.0/AlienReader.dll" 127.0.0.1 23 "Reader One" 1 1111 0 "$run/reader1.txt" >"$run/reader1.log" 2>&1 &
pids+=($!)
dotnet "$stubs/AlienRFID/Reader/bin/Debug/net10.0/AlienReader.dll" 127.0.0.2 23 "Reader Two" 2 "${READER2_ANTENNAS:-1111}" 0 "$run/reader2.txt" >"$run/reader2.log" 2>&1 &
pids+=($!)
dotnet "$stubs/RFIDIntegration/bin/Debug/net10.0/RFIDIntegration.dll" http://127.0.0.1:7047/ "$run/nav" >"$run/nav.log" 2>&1 &
pids+=($!)
for port in 127.0.0.1/1433 127.0.0.1/23 127.0.0.2/23 127.0.0.1/7047; do
    for i in $(seq 1 100); do (echo >/dev/tcp/$port) 2>/dev/null && break; sleep 0.2; done
done
"$@"
rc=$?
kill "${pids[@]}" 2>/dev/null
wait "${pids[@]}" 2>/dev/null
exit $rc
