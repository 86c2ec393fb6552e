#!/usr/bin/env bash
# Builds every part in the build (Rebar.slnx) and runs the tests under Mono, on a display
# (Xvfb when there is none).
set -eo pipefail
cd "$(dirname "$0")"
dotnet build Rebar.slnx -nologo -v q
# The runner is copied beside the tests, so Application.StartupPath is build/tests, where the
# parts' data (Array\DataTable.dat ...) is copied.
cp -u "$HOME"/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/* build/tests/
export MONO_IOMAP=all
run=(timeout 1200 mono xunit.console.exe Tests.dll -parallel none)
[ -n "$DISPLAY" ] || run=(xvfb-run -a "${run[@]}")
cd build/tests
set +e
"${run[@]}" | tee /tmp/rebar-tests.log
rc=${PIPESTATUS[0]}
set -e
# The plain closing line: "N passed, N failed".
sed -nE 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/echo "$((\1-\2-\3-\4)) passed, $((\2+\3)) failed, \4 skipped"/p' /tmp/rebar-tests.log | tail -n 1 | bash
exit $rc
