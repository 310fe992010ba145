#!/usr/bin/env bash
# Builds the program and the stand-in for the Windows system DLLs, then starts the program under Mono.
set -euo pipefail
cd "$(dirname "$0")"
gcc -shared -fPIC -Wl,-soname,libuser32.so -o stubs/libuser32.so stubs/user32.c
dotnet build src/App.vbproj -nologo -v q
LD_PRELOAD="$PWD/stubs/libuser32.so" exec mono src/bin/Debug/net48/App.exe "$@"
