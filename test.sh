#!/bin/bash
# Builds every part in the build (GameMaker.slnx) and runs every test assembly under Mono and Xvfb.
# Last line: "N passed, N failed". Exits non-zero when the build or any test fails.
cd "$(dirname "$0")"
export MONO_IOMAP=all
# One X display for the whole run.
if [ -z "$TEST_SH_DISPLAY" ]; then
  TEST_SH_DISPLAY=1 exec xvfb-run -a -n $((100 + RANDOM % 800)) -s "-screen 0 1280x1024x24 -noreset" "$0" "$@"
fi
if ! dotnet build GameMaker.slnx -c Debug -nologo -v q; then
  echo "0 passed, 1 failed"; exit 1
fi
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
passed=0; failed=0
for proj in $(grep -o 'tests/[^"]*\.vbproj' GameMaker.slnx); do
  name=$(basename "$proj" .vbproj)
  dll="$(dirname "$proj")/bin/Debug/$name.dll"
  out=$( cd "$(dirname "$dll")" && timeout 1200 mono "$runner" "$name.dll" -noappdomain 2>&1 )
  echo "$out" | grep -v "^\s*$" | grep -E -v "Could not set X locale" | tail -40
  line=$(echo "$out" | grep -E "Total: [0-9]+" | tail -1)
  if [ -z "$line" ]; then failed=$((failed+1)); echo "no result from $dll"; continue; fi
  t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); e=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); s=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + t - f - s)); failed=$((failed + f + e))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
