#!/usr/bin/env bash
# Runs the tests under Mono and Xvfb. The X server on these machines drops some of its new
# connections (one in twenty or more, seen with plain Xlib too); then the test host cannot open
# the display and every test fails. Such a run, and only such a run, is made again, six at most.
set -uo pipefail
cd "$(dirname "$0")/.."
for intento in 1 2 3 4 5 6; do
    salida=$(MONO_IOMAP=all xvfb-run -a dotnet test tests 2>&1)
    estado=$?
    echo "$salida"
    grep -q "Could not open display" <<<"$salida" || exit $estado
    echo "The test host could not open the display (attempt $intento); running the tests again."
done
exit $estado
