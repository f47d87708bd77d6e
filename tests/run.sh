#!/bin/bash
# Builds the program and its tests, then runs the tests under Mono and Xvfb on one UI thread.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/WindowsApplication5.Tests.vbproj -nologo -v q
export MONO_IOMAP=all FONTCONFIG_FILE="$PWD/stubs/fonts.conf"
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
out=$(mktemp)
set +e
timeout 1500 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" tests/bin/Debug/net48/WindowsApplication5.Tests.dll -parallel none -noshadow -noappdomain "$@" | tee "$out"
set -e
total=$(grep -oE 'Total: [0-9]+' "$out" | tail -1 | grep -oE '[0-9]+')
failed=$(grep -oE 'Failed: [0-9]+' "$out" | tail -1 | grep -oE '[0-9]+')
errors=$(grep -oE 'Errors: [0-9]+' "$out" | tail -1 | grep -oE '[0-9]+')
skipped=$(grep -oE 'Skipped: [0-9]+' "$out" | tail -1 | grep -oE '[0-9]+')
rm -f "$out"
failed=$(( ${failed:-1} + ${errors:-0} ))
echo "$(( ${total:-0} - failed - ${skipped:-0} )) passed, $failed failed"
[ "${total:-0}" -gt 0 ] && [ "$failed" -eq 0 ]
