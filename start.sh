#!/usr/bin/env bash
# Starts SelviLor Test under Mono, with a SelviLor stand-in running behind the Bluetooth stand-in first.
# Arguments go to the program (a .bvt or .bvc to open). Needs DISPLAY (an X server or Xvfb).
set -eu
raiz="$(cd "$(dirname "$0")" && pwd)"
make -s -C "$raiz/stubs/win32"
dotnet build "$raiz/src/DalnolixSelviLorTest" -nologo -v q
export SELVILOR_RADIO="${SELVILOR_RADIO:-$raiz/stubs/radio}"
mkdir -p "$SELVILOR_RADIO" "$HOME/Desktop"   # Mono's file dialogs fail without a Desktop folder
# The printer stand-in (CUPS with its PDF printer), when installed and run as root.
if [ "$(id -u)" = 0 ] && command -v cupsd >/dev/null; then "$raiz/stubs/impresora/instalar.sh" >/dev/null 2>&1; fi
python3 "$raiz/stubs/selvilor/selvilor.py" --nombre "${SELVILOR_NOMBRE:-SelviLor 1}" --direccion "${SELVILOR_DIRECCION:-0012A1B2C3D4}" &
analizador=$!
trap 'kill $analizador 2>/dev/null' EXIT
MONO_IOMAP=all mono "$raiz/src/DalnolixSelviLorTest/bin/Debug/net48/DalnolixSelviLorTest.exe" "$@"
