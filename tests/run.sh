#!/usr/bin/env bash
# Builds the solution and runs the tests (extra arguments go to the xunit runner, e.g. -class Tests.CoreTests) under Mono on a fresh sample installation; prints the runner's summary.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build TFSDOORS.slnx -nologo -v q
work=$(mktemp -d)
eval "$(bash stubs/install-sample.sh "$work")"
export SAMPLE_WORKDIR="$work"
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
set +e
mono "$runner" tests/bin/Debug/net48/Tests.dll -parallel none -noshadow -xml "$work/results.xml" "$@"
rc=$?
set -e
passed=$(grep -o 'result="Pass"' "$work/results.xml" | wc -l || true)
failed=$(grep -o 'result="Fail"' "$work/results.xml" | wc -l || true)
echo "$passed passed, $failed failed"
exit $rc
