#!/usr/bin/env bash
# Builds TALRIRA, the unit stand-in, the pty shim and the tests, and runs the tests under Mono.
# Needs an X display (DISPLAY) and starts a window manager on it for closing windows.
set -e
cd "$(dirname "$0")/.."
gcc -shared -fPIC -o stubs/ttyshim.so stubs/ttyshim.c -ldl
dotnet build -v q stubs/Unit/Unit.vbproj
dotnet build -v q tests/TALRIRA.Tests.vbproj
pgrep -x openbox >/dev/null || (openbox >/dev/null 2>&1 &)
export LC_ALL=C.UTF-8
rm -f tests/bin/results.xml
# The test process ends itself hard, so the results file tells how the run went.
LD_PRELOAD=$PWD/stubs/ttyshim.so mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe \
  tests/bin/Debug/net48/TALRIRA.Tests.dll -noappdomain -xml tests/bin/results.xml "$@" || true
count() { grep -o "<assembly [^>]* $1=\"[0-9]*\"" tests/bin/results.xml | grep -o "$1=\"[0-9]*\"" | tr -dc 0-9; }
[ -f tests/bin/results.xml ] || { echo "0 passed, 1 failed"; exit 1; }
passed=$(count passed); failed=$(( $(count failed) + $(count errors) ))
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
