#!/usr/bin/env bash
# Builds everything and runs every test under Xvfb with Mono's xunit console runner.
# Prints the closing line "N passed, N failed"; exits non-zero when a build or a test fails.
set -u
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build All.sln -v q -nologo || { echo "0 passed, 1 failed"; exit 1; }
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
passed=0; failed=0
for t in GWLFE OpenSWAT; do
  dll=tests/$t.Tests/bin/Debug/$t.Tests.dll
  out=$(timeout 1800 xvfb-run -a mono "$runner" "$dll" -noshadow 2>&1); rc=$?
  echo "$out"
  line=$(echo "$out" | grep -E "Total: [0-9]+" | tail -1)
  if [ -z "$line" ]; then failed=$((failed + 1)); continue; fi
  total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  bad=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+), Failed: ([0-9]+).*/\1+\2/')
  bad=$(( bad ))
  passed=$((passed + total - bad)); failed=$((failed + bad))
  [ $rc -ne 0 ] && [ $bad -eq 0 ] && failed=$((failed + 1))
done
echo "$passed passed, $failed failed"
[ $failed -eq 0 ]
