#!/bin/bash
# Builds every part and runs all tests under Mono (under Xvfb where there is no display).
cd "$(dirname "$0")"
export MONO_IOMAP=all
RUNNER=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
passed=0; failed=0; rc=0
for t in 002_UpdateFile/tests/UpdateFile.Tests.csproj 001_Client/tests/Client.Tests.vbproj; do
  dotnet build "$t" -nologo -v q || { echo "build failed: $t"; rc=1; continue; }
  dll=$(dirname "$t")/bin/Debug/net48/$(basename "${t%.*}").dll
  run=$RUNNER; [ -f "$(dirname "$dll")/xunit.console.exe" ] && run=$(dirname "$dll")/xunit.console.exe
  out=$( (if [ -z "$DISPLAY" ]; then xvfb-run -a -s "-screen 0 1280x1024x24" mono "$run" "$dll" -noappdomain; else mono "$run" "$dll" -noappdomain; fi) 2>&1 )
  echo "$out"
  line=$(echo "$out" | grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" | tail -1)
  [ -z "$line" ] && { rc=1; continue; }
  total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); errs=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  fail=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); skip=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + total - fail - skip)); failed=$((failed + fail + errs))
done
[ $failed -gt 0 ] && rc=1
echo "$passed passed, $failed failed"
exit $rc
