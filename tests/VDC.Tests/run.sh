#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono in a virtual display, with a
# home folder of their own for My.Settings, Documents and the registry.
set -euo pipefail
cd "$(dirname "$0")/../.."
dotnet build tests/VDC.Tests -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')
# The program finds FFMPEG.EXE and mplayerc.exe beside the executable it runs as, by stripping
# "Video Download Converter.exe" from its path; the runner is copied under that name beside them.
out=tests/VDC.Tests/bin/Debug
mkdir -p "$out/host"
cp "$packages"/xunit.runner.console/2.9.3/tools/net472/*.dll "$out/FFMPEG.EXE" "$out/mplayerc.exe" "$out/host/"
cp "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" "$out/host/Video Download Converter.exe"
cp "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe.config" "$out/host/Video Download Converter.exe.config"
export MONO_IOMAP=all HOME="$(mktemp -d)"
status=0
xvfb-run -a -s "-screen 0 1280x900x24" mono --debug "$out/host/Video Download Converter.exe" \
    "$out/VDC.Tests.dll" -noshadow "$@" | tee "$HOME/xunit.log" || status=$?
summary=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$HOME/xunit.log" | tail -1 || true)
if [ -z "$summary" ]; then
    echo "0 passed, 1 failed (the runner ended without a summary)"
    exit 1
fi
read -r total errors failed skipped <<<"$(echo "$summary" | grep -oE '[0-9]+' | tr '\n' ' ')"
echo "$((total - errors - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
exit $status
