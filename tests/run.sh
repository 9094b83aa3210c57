#!/usr/bin/env bash
# Builds everything, then runs the tests under Mono with xunit's console runner.
set -eo pipefail
cd "$(dirname "$0")/.."
dotnet build Backend.slnx -nologo -v q
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
status=0
mono "$runner" tests/bin/Debug/net48/TELTATRA.Tests.dll | tee tests/results.txt || status=$?
awk '/Total: /{gsub(",", ""); for (i = 1; i <= NF; i++) v[$i] = $(i+1); printf "%d passed, %d failed\n", v["Total:"] - v["Failed:"] - v["Errors:"] - v["Skipped:"], v["Failed:"] + v["Errors:"]}' tests/results.txt
exit $status
