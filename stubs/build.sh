#!/usr/bin/env bash
# Builds the stand-ins into out/: libUser32.so (for LD_LIBRARY_PATH) and the server stand-in.
set -e
cd "$(dirname "$0")/.."
mkdir -p out
gcc -shared -fPIC -o out/libUser32.so stubs/user32.c -lX11 -lpthread
dotnet build -v q stubs/server -o out/server
