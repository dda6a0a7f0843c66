#!/usr/bin/env bash
# Builds the whole suite (build.proj) and runs every test project under Mono; ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build build.proj -nologo -v:q || { echo "0 passed, 1 failed"; exit 1; }
RUNNER=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0; failed=0
for dll in tests/*/bin/Debug/*.Tests.dll; do
  xml=$(mktemp)
  # Mono 6.8 now and then deadlocks unloading the test AppDomain after the tests: such a run is ended and run again.
  for tentativa in 1 2; do
    if [ -n "${DISPLAY:-}" ]; then
      timeout 600 mono "$RUNNER" "$dll" -noshadow -xml "$xml"
    else
      timeout 600 xvfb-run -a mono "$RUNNER" "$dll" -noshadow -xml "$xml"
    fi
    [ $? -eq 124 ] || break
  done
  p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  [ -n "$p$f" ] || f=1
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0})); rm -f "$xml"
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
