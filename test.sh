#!/usr/bin/env bash
# Builds everything (the native stand-ins and the .NET projects) and runs the tests under Mono and an Xvfb of their own.
set -eu
cd "$(dirname "$0")"
make -s -C stubs/win32
dotnet build tests/DalnolixSelviLorTest.Tests -nologo -v q
n=90
while [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
Xvfb ":$n" -screen 0 1280x1024x24 >/dev/null 2>&1 &
xvfb=$!
registro=$(mktemp)
trap 'kill $xvfb; rm -f "$registro"' EXIT
sleep 1
DISPLAY=":$n" MONO_IOMAP=all dotnet test tests/DalnolixSelviLorTest.Tests --no-build -nologo 2>&1 | tee "$registro"
estado=${PIPESTATUS[0]}
sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\).*/\2 passed, \1 failed/p' "$registro"
exit "$estado"
