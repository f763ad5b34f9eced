#!/usr/bin/env bash
# Builds the program and its stand-ins, lays out the stand-in world, starts PostgreSQL, then
#   bash run.sh test    runs every test (more arguments go to xunit.console, e.g. -class X) (prints "N passed, N failed")
#   bash run.sh start   starts the program
set -euo pipefail
repo=$(cd "$(dirname "$0")" && pwd)
mode=${1:-start}
cd "$repo"
if [ "$mode" = test ]; then
  dotnet build tests/WindowsApplication1.Tests.vbproj -c Release -nologo -v q
else
  dotnet build src/WindowsApplication1.vbproj -c Release -nologo -v q
fi
bash stubs/layout.sh "$repo/stubs/Programs/bin/Release/net48/StandIn.exe"
bash stubs/postgres.sh
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:97
  Xvfb "$DISPLAY" -screen 0 1400x900x24 -nolisten tcp >/dev/null 2>&1 &
  xvfb=$!
  trap 'kill $xvfb 2>/dev/null || true' EXIT
  sleep 2
fi
export MONO_IOMAP=all
cd /
if [ "$mode" = test ]; then
  runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
  set +e
  mono "$runner" "$repo/tests/bin/Release/net48/WindowsApplication1.Tests.dll" -noshadow -parallel none "${@:2}" | tee /tmp/test-run.log
  rc=${PIPESTATUS[0]}
  set -e
  # xunit's summary "Total: T, Errors: E, Failed: F, Skipped: S" as "N passed, N failed"
  sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' /tmp/test-run.log |
    awk '{t+=$1; e+=$2; f+=$3; s+=$4} END {print t-f-s " passed, " f+e " failed"}'
  exit "$rc"
else
  mono "$repo/src/bin/Release/net48/WindowsApplication1.exe"
fi
