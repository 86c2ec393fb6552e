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
run=(timeout 300 mono xunit.console.exe Tests.dll VbTests.dll -parallel none)
[ -n "$DISPLAY" ] || run=(xvfb-run -a "${run[@]}")
cd build/tests
set +e
"${run[@]}" | tee /tmp/rebar-tests.log
rc=${PIPESTATUS[0]}
# libgdiplus now and then frees a font twice and Mono hangs in its crash report: such a run is
# repeated once.
if [ $rc -ne 0 ] && grep -aq "Native Crash Reporting" /tmp/rebar-tests.log; then
    "${run[@]}" | tee /tmp/rebar-tests.log
    rc=${PIPESTATUS[0]}
fi
set -e
# The plain closing line: "N passed, N failed", summed over the assemblies.
sed -nE 's/.*Total: +([0-9]+), Errors: +([0-9]+), Failed: +([0-9]+), Skipped: +([0-9]+).*/\1 \2 \3 \4/p' /tmp/rebar-tests.log \
    | awk '{ t += $1; e += $2; f += $3; s += $4 } END { if (NR) print t-e-f-s " passed, " e+f " failed, " s " skipped" }'
exit $rc
