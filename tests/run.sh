#!/usr/bin/env bash
# Runs the tests under Mono and Xvfb. The X server on these machines drops a few of its new
# connections (about one in twenty, seen with plain Xlib too), and then the test host cannot open
# the display and every test fails: such a run, and only such a run, is made again, three at most.
set -uo pipefail
cd "$(dirname "$0")/.."
for intento in 1 2 3; do
    salida=$(MONO_IOMAP=all xvfb-run -a dotnet test tests 2>&1)
    estado=$?
    echo "$salida"
    grep -q "Could not open display" <<<"$salida" || exit $estado
    echo "The test host could not open the display (attempt $intento); running the tests again."
done
exit $estado
