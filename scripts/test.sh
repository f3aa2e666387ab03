#!/usr/bin/env bash
# Builds every project and runs both test suites under Mono; ends with "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build ZallaTra.sln -nologo -v q || exit 1
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
# The tests write the installer's registry entries; they get a registry of their own.
export MONO_REGISTRY_PATH=$(mktemp -d)
passed=0; failed=0; status=0
for dll in tests/CREST.API.Tests/bin/Debug/net48/CREST.API.Tests.dll tests/ZallaTra.Tests/bin/Debug/net48/ZallaTra.Tests.dll; do
  out=$(timeout 900 xvfb-run -a mono "$runner" "$dll" -noshadow -parallel none 2>&1) || status=1
  echo "$out"
  line=$(echo "$out" | grep -E "^=== TEST EXECUTION SUMMARY|Total: [0-9]+" | tail -1)
  t=$(echo "$line" | sed -nE 's/.*Total: ([0-9]+).*/\1/p'); f=$(echo "$line" | sed -nE 's/.*Failed: ([0-9]+).*/\1/p')
  e=$(echo "$line" | sed -nE 's/.*Errors: ([0-9]+).*/\1/p'); s=$(echo "$line" | sed -nE 's/.*Skipped: ([0-9]+).*/\1/p')
  if [ -z "$t" ]; then failed=$((failed+1)); status=1; continue; fi
  passed=$((passed + t - ${f:-0} - ${s:-0})); failed=$((failed + ${f:-0} + ${e:-0}))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && exit $status || exit 1
