#!/bin/bash
# Builds and runs the tests (tests/Torretor.Tests) on Xvfb with the stand-ins started, then stops
# them. The tests find the run folder in TORRETOR_RUN. Exits with dotnet test's code.
cd "$(dirname "$0")"
. stubs/env.sh
bash stubs/up.sh || exit 1
trap 'bash "$REPO/stubs/down.sh"' EXIT
LD_PRELOAD=$SERIALLINE xvfb-run -a dotnet test tests/Torretor.Tests "$@"
