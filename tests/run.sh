#!/bin/bash
# Builds the program and its tests, runs the tests under Mono inside Xvfb and ends with
# "N passed, N failed". Exits non-zero on a build error or a failed test.
cd "$(dirname "$0")/.." || exit 1
dotnet build tests/ElvaNor.Tests/ElvaNor.Tests.vbproj -c Release -v q -nologo -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
RUNNER=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
BIN=tests/ElvaNor.Tests/bin/Release/net48
export MONO_IOMAP=all LANG=fr_FR.UTF-8 ALSA_CONFIG_PATH=$PWD/tests/alsa.conf
OUT=$(cd $BIN && timeout 900 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" ElvaNor.Tests.dll -parallel none -noshadow 2>&1)
echo "$OUT" | grep -v "^ALSA\|Gtk-WARNING\|Using the fallback\|X locale"
LINE=$(echo "$OUT" | grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" | tail -1)
TOTAL=$(echo "$LINE" | sed -E 's/.*Total: ([0-9]+).*/\1/'); ERR=$(echo "$LINE" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
FAILED=$(echo "$LINE" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); SKIP=$(echo "$LINE" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
[ -z "$LINE" ] && { echo "0 passed, 1 failed"; exit 1; }
echo "$((TOTAL - FAILED - SKIP)) passed, $((FAILED + ERR)) failed"
[ "$FAILED" = 0 ] && [ "$ERR" = 0 ] && [ "$TOTAL" -gt 0 ]
