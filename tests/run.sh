#!/usr/bin/env bash
# Builds the program, its tests and the stand-in for the Windows system DLLs, then runs the tests
# under Mono and Xvfb and closes with the count of passed and failed tests. The C locale makes the
# system's default text encoding other than UTF-8, as it is on Windows.
set -euo pipefail
cd "$(dirname "$0")/.."
gcc -shared -fPIC -Wl,-soname,libuser32.so -o stubs/libuser32.so stubs/user32.c
dotnet build tests/Tests.vbproj -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
log=$(mktemp)
set +e
LANG=C LC_ALL=C LD_PRELOAD="$PWD/stubs/libuser32.so" timeout 900 xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll "$@" | tee "$log"
status=${PIPESTATUS[0]}
set -e
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/tests: \1 \2 \3 \4/p' "$log" |
  awk '{ printf "%s %d passed, %d failed, %d skipped\n", $1, $2 - $3 - $4 - $5, $3 + $4, $5 }'
rm -f "$log"
exit "$status"
