#!/usr/bin/env bash
# Builds every part and runs all the tests; the last line counts them: "N passed, N failed".
set -u
cd "$(dirname "$0")"
export LANG=pl_PL.ISO-8859-1
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :98 -screen 0 1920x1080x24 >/dev/null 2>&1 &
  export DISPLAY=:98
  sleep 1
fi
passed=0 failed=0
dotnet build -nologo -v q 001_DRAVAFEN/tests/DRAVAFEN.Tests.vbproj || exit 1
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
out=$(mono "$runner" 001_DRAVAFEN/tests/bin/Debug/net48/DRAVAFEN.Tests.dll -parallel none 2>&1)
echo "$out"
total=$(echo "$out" | sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' | tail -1)
if [ -z "$total" ]; then failed=$((failed + 1)); else
  set -- $total; passed=$((passed + $1 - $2 - $3)); failed=$((failed + $2 + $3)); fi
out=$(LANG=C.UTF-8 DOTNET_CLI_UI_LANGUAGE=en dotnet test 002_DravafenExamplesMessaging/tests/DravafenExamplesMessaging.Tests.csproj 2>&1)
echo "$out"
total=$(echo "$out" | sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\),.*/\1 \2/p' | tail -1)
if [ -z "$total" ]; then failed=$((failed + 1)); else
  set -- $total; passed=$((passed + $2)); failed=$((failed + $1)); fi
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
