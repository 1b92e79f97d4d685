#!/bin/bash
# Builds every project of Trading.slnx and runs both test assemblies under Mono and Xvfb.
# Prints the totals as one line "N passed, N failed"; exits non-zero on a build error or a failed test.
set -u
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build Trading.slnx -nologo -v:q -clp:ErrorsOnly || exit 1
bash scripts/services.sh || exit 1
RUNNER=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0; failed=0; rc=0
for t in bin/Tests.CSharp.dll bin/Tests.VB.dll; do
  [ -f "$t" ] || continue
  xvfb-run -a mono "$RUNNER" "$t" -noshadow -xml "bin/$(basename "$t" .dll).results.xml" > "bin/$(basename "$t" .dll).log" 2>&1 || rc=1
  tail -n 25 "bin/$(basename "$t" .dll).log"
  line=$(grep -E "Total: [0-9]+" "bin/$(basename "$t" .dll).log" | tail -1)
  [ -n "$line" ] || { failed=$((failed+1)); rc=1; continue; }
  tot=$(grep -oE "Total: [0-9]+" <<<"$line" | grep -oE "[0-9]+")
  f=$(grep -oE "Failed: [0-9]+" <<<"$line" | grep -oE "[0-9]+" || echo 0)
  s=$(grep -oE "Skipped: [0-9]+" <<<"$line" | grep -oE "[0-9]+" || echo 0)
  passed=$((passed+tot-${f:-0}-${s:-0})); failed=$((failed+${f:-0}))
done
echo "$passed passed, $failed failed"
[ $failed -eq 0 ] && exit $rc || exit 1
