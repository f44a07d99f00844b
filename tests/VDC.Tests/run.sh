#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono in a virtual display, with a
# home folder of their own for My.Settings, Documents and the registry.
set -euo pipefail
cd "$(dirname "$0")/../.."
dotnet build tests/VDC.Tests -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')
export MONO_IOMAP=all HOME="$(mktemp -d)"
status=0
xvfb-run -a -s "-screen 0 1280x900x24" mono --debug "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
    tests/VDC.Tests/bin/Debug/VDC.Tests.dll -noshadow | tee "$HOME/xunit.log" || status=$?
summary=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$HOME/xunit.log" | tail -1)
read -r total errors failed skipped <<<"$(echo "$summary" | grep -oE '[0-9]+' | tr '\n' ' ')"
echo "$((total - errors - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
exit $status
