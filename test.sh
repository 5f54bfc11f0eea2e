#!/usr/bin/env bash
# Builds every project of all.sln and runs every test project under Mono; ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
# One X server for the whole run, never reset between clients (a program that connected while the server
# reset after its last client had left, or while a fresh server was starting, found no display).
[ -n "${TEST_XVFB:-}" ] || TEST_XVFB=1 exec xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" bash "$0" "$@"
export MONO_IOMAP=all
dotnet build all.sln -nologo -v q 2>&1 | grep -E "error|Build succeeded|Warn.*\(s\)|Error\(s\)" | grep -v "warning" ; build=${PIPESTATUS[0]}
[ "$build" = 0 ] || { echo "build failed"; echo "0 passed, 1 failed"; exit 1; }
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
mkdir -p testresults
passed=0; failed=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  timeout 300 mono "$runner" "$dll" -noshadow -xml "testresults/$name.xml" 2>&1 | tee "testresults/$name.out" | tail -40
  rc=${PIPESTATUS[0]}
  # The failures again, with their messages, which the lines above may have left out.
  grep -A8 "\[FAIL\]" "testresults/$name.out" | head -60
  # Mono itself sometimes aborts (a native crash, no result file or one without counts), or hangs unloading
  # the tests' domain after they have finished (time-out after "Finished:"): such an assembly runs once more.
  if ! grep -qs '<assembly [^>]* passed="' "testresults/$name.xml" && { [ "$rc" != 124 ] || grep -q "Finished: *$name\$" "testresults/$name.out"; }; then
    echo "$name: the runner ended without results; running it once more"
    rm -f "testresults/$name.xml"
    timeout 300 mono "$runner" "$dll" -noshadow -xml "testresults/$name.xml" 2>&1 | tail -40
  fi
  if [ -f "testresults/$name.xml" ]; then
    t=$(grep -o '<assembly [^>]*' "testresults/$name.xml" | head -1)
    p=$(echo "$t" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*'); f=$(echo "$t" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')
    passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0}))
    [ -n "$p" ] || failed=$((failed + 1))
  else failed=$((failed + 1)); fi
  rm -f "testresults/$name.xml" "testresults/$name.out"
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
