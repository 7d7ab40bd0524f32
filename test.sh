#!/usr/bin/env bash
# Builds the stand-ins and runs the tests under Xvfb; the tests keep their settings in out/home.
set -e
cd "$(dirname "$0")"
bash stubs/build.sh
LD_LIBRARY_PATH="$PWD/out" XDG_DATA_HOME="$PWD/out/home" xvfb-run -a dotnet test tests
