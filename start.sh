#!/usr/bin/env bash
# Starts SelviLor Test under Mono, with a SelviLor stand-in running behind the Bluetooth stand-in first.
# Arguments go to the program (a .bvt or .bvc to open). Needs DISPLAY (an X server or Xvfb).
set -eu
cd "$(dirname "$0")"
make -s -C stubs/win32
dotnet build 001_DalnolixSelviLorTest/src -nologo -v q
export SELVILOR_RADIO="${SELVILOR_RADIO:-$PWD/stubs/radio}"
mkdir -p "$SELVILOR_RADIO"
# TODO analyser stand-in start
MONO_IOMAP=all mono 001_DalnolixSelviLorTest/src/bin/Debug/net48/DalnolixSelviLorTest.exe "$@"
