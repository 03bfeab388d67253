#!/usr/bin/env bash
# Builds every project and runs all tests under Mono and Xvfb; prints "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build Projects.sln -nologo -v q || exit 1
export MONO_IOMAP=all
. scripts/sqlserver.sh
cd 001_DiagramControl/tests/bin/Debug/net48
timeout 1500 xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe DiagramControl.Tests.dll -noappdomain -parallel none -nocolor 2>&1 | tee /tmp/test-output.log
total=$(grep -oE 'Total: [0-9]+' /tmp/test-output.log | tail -1 | grep -oE '[0-9]+')
failed=$(grep -oE 'Failed: [0-9]+' /tmp/test-output.log | tail -1 | grep -oE '[0-9]+')
errors=$(grep -oE 'Errors: [0-9]+' /tmp/test-output.log | tail -1 | grep -oE '[0-9]+')
[ -n "$total" ] || { echo "0 passed, 1 failed"; exit 1; }
echo "$((total - failed)) passed, $((failed + errors)) failed"
[ "$failed" = 0 ] && [ "$errors" = 0 ]
