#!/usr/bin/env bash
# Starts the SQL Server stand-in with the library's schema and the sample rows, then the example;
# the stand-in stops when the example's window closes.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build stubs/SqlServer/SqlServerStandIn.vbproj -nologo -v q
dotnet build example/Example.vbproj -nologo -v q
log=$(mktemp)
mono stubs/SqlServer/bin/Debug/net48/SqlServerStandIn.exe 14330 src/Database/*.sql example/SampleData.sql >"$log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null' EXIT
for _ in $(seq 1 100); do grep -q listening "$log" && break; sleep 0.2; done
grep -q listening "$log" || { cat "$log"; exit 1; }
if [ -n "${DISPLAY:-}" ]; then run=(); else run=(xvfb-run -a); fi
"${run[@]}" mono example/bin/Debug/net48/Example.exe
