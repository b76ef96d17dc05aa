#!/usr/bin/env bash
# Builds the stand-ins and runs every test under Xvfb, with the stand-ins loaded (see README.md).
set -e
cd "$(dirname "$0")"
make -s -C stubs
export MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs/build"
export LD_PRELOAD="$PWD/stubs/build/libprofile.so:$PWD/stubs/build/libptyshim.so"
xvfb-run -a dotnet test tests/BIOSControl.Tests "$@"
