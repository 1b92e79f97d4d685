#!/bin/bash
# Builds every project of Trading.slnx and runs both test assemblies under Mono and Xvfb.
# Prints the totals as one line "N passed, N failed"; exits non-zero on a build error or a failed test.
# The runner is run verbose and counted from its lines: under Mono, unloading the test domain can wait
# forever on socket reads left by the broker clients, so a runner that has finished its tests is
# stopped after a grace period.
set -u
cd "$(dirname "$0")/.."
export MONO_IOMAP=all BROWSER="$PWD/stubs/browser/browser.sh"
# Mono's file dialogs open on the folder they last used or, where that is gone, on the desktop folder; a missing
# desktop folder stops them at a message box (a fresh machine has none)
mkdir -p "$HOME/Desktop"
dotnet build Trading.slnx -nologo -v:q -clp:ErrorsOnly || exit 1
# each run starts from this checkout's code and data files: the database is dropped, the broker and the stand-ins
# are stopped (those serving a port: what listens on it), and scripts/services.sh starts them again
mariadb-admin -S /run/mysqld/mysqld.sock -uroot -f drop FLIP_SURVEILLANCE > /dev/null 2>&1
for s in oms-server chat-server activemq; do bash stubs/$s/start.sh stop; done
rm -rf /tmp/trading-activemq/data
for port in 6000 8096 8095 80; do
  kill $(ss -ltnpH "sport = :$port" | grep -o 'pid=[0-9]*' | cut -d= -f2 | sort -u) 2>/dev/null
  for i in $(seq 1 50); do [ -z "$(ss -ltnH "sport = :$port")" ] && break; sleep 0.2; done
done
bash scripts/services.sh || exit 1
RUNNER=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0; failed=0; rc=0
for t in Tests.CSharp Tests.VB; do
  log=bin/$t.log
  xvfb-run -a mono "$RUNNER" "$PWD/bin/$t.dll" -noshadow -verbose > "$log" 2>&1 &
  pid=$!
  for i in $(seq 1 1800); do
    kill -0 $pid 2>/dev/null || break
    grep -q "^  Finished:    $t" "$log" && { sleep 60; break; }
    sleep 1
  done
  pkill -P $pid 2>/dev/null; kill $pid 2>/dev/null; pkill -f "xunit.console.exe $PWD/bin/$t.dll" 2>/dev/null
  grep -E "\[FAIL\]" -A12 "$log" | grep -v "^\s*at (wrapper\|^\s*at System.Reflection" | head -60
  grep -q "^  Finished:    $t" "$log" || { echo "$t did not finish; the end of its log:"; tail -40 "$log"; rc=1; }
  tot=$(grep -c "\[FINISHED\]" "$log"); f=$(grep -c "\[FAIL\]" "$log")
  echo "$t: $tot run, $f failed"
  passed=$((passed+tot-f)); failed=$((failed+f))
done
echo "$passed passed, $failed failed"
[ $failed -eq 0 ] && exit $rc || exit 1
