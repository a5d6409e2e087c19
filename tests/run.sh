#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, runs the tests under Mono with a virtual display,
# with a fresh home folder (so settings start empty), and ends with the line "N passed, N failed";
# fails when a test fails or no results were written.
set -eu
cd "$(dirname "$0")/.."
dotnet build tests/GroupSequential.Tests/GroupSequential.Tests.vbproj -nologo -v:q -clp:ErrorsOnly
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
results=$(mktemp)
set +e
# Mono has been seen to crash in libgdiplus at exit, after the results were written, and then spin:
# the run is stopped after 20 minutes, and the results file decides.
HOME=$(mktemp -d) MONO_IOMAP=all timeout -k 10 1200 xvfb-run -a mono --debug "$runner" tests/GroupSequential.Tests/bin/Debug/net48/GroupSequential.Tests.dll \
    -noappdomain -parallel none -xml "$results"
status=$?
set -e
passed=$(grep -o 'passed="[0-9]*"' "$results" | head -1 | grep -o '[0-9]*' || echo 0)
failed=$(grep -o 'failed="[0-9]*"' "$results" | head -1 | grep -o '[0-9]*' || echo 0)
errors=$(grep -o 'errors="[0-9]*"' "$results" | head -1 | grep -o '[0-9]*' || echo 0)
failed=$((failed + errors))
[ "$status" -eq 0 ] || echo "the test process ended with status $status"
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
