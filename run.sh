#!/usr/bin/env bash
# Starts BIOSControl under Mono with the stand-ins from stubs/ (see README.md).
#   ./run.sh [shot|fc]   family of the controller stand-in, SHOT by default;
#   STAGE_DEVICE names its terminal (default /dev/ttyUSB0).
set -e
cd "$(dirname "$0")"
make -s -C stubs
dotnet build -nologo -v q -clp:ErrorsOnly 001_BIOSControl/src/BIOSControl.vbproj
stubs/build/stagesim -f "${1:-shot}" "${STAGE_DEVICE:-/dev/ttyUSB0}" &
trap 'kill $!' EXIT
run=(env MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs/build"
     LD_PRELOAD="$PWD/stubs/build/libprofile.so:$PWD/stubs/build/libptyshim.so"
     mono 001_BIOSControl/src/bin/Debug/net48/BIOSControl.exe)
if [ -n "$DISPLAY" ]; then "${run[@]}"; else xvfb-run -a "${run[@]}"; fi
