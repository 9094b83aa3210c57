#!/usr/bin/env bash
# Builds everything, then runs the tests under Mono with xunit's console runner.
set -eo pipefail
cd "$(dirname "$0")/.."
dotnet build Backend.slnx -nologo -v q
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
mono "$runner" tests/bin/Debug/net48/TELTATRA.Tests.dll -verbose > tests/results.txt 2>&1 &
runner_pid=$!
# Mono can hang after the run while it unloads the tests' AppDomain (a Timer thread aborted mid-sort); the
# results are all written by then, so a runner still alive 60 s after "Finished" is stopped.
waited=0
while kill -0 $runner_pid 2>/dev/null; do
  if grep -q "^  Finished:" tests/results.txt; then
    waited=$((waited + 1))
    [ $waited -gt 30 ] && kill -9 $runner_pid 2>/dev/null
  fi
  sleep 2
done
status=0
wait $runner_pid || status=$?
grep -v "\[STARTING\]\|\[FINISHED\]" tests/results.txt || true
finished=$(grep -c "\[FINISHED\]" tests/results.txt || true)
failed=$(grep -c "\[FAIL\]" tests/results.txt || true)
echo "$((finished - failed)) passed, $failed failed"
grep -q "^  Finished:" tests/results.txt && [ "$failed" -eq 0 ] && [ "$finished" -gt 0 ] && exit 0
exit $(( status == 0 ? 1 : status ))
