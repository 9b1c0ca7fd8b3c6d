#!/bin/bash
# Builds Torretor, starts the stand-ins (stubs/up.sh) and runs the program from the run folder,
# on the current X display or, when there is none, on Xvfb. The stand-ins stop when it ends.
set -e
cd "$(dirname "$0")"
. stubs/env.sh
dotnet build src/Torretor.vbproj -nologo -v quiet
bash stubs/up.sh
trap 'bash "$REPO/stubs/down.sh"' EXIT
cd "$TORRETOR_RUN"
if [ -n "$DISPLAY" ]; then
    LD_PRELOAD=$SERIALLINE mono "$REPO/src/bin/Debug/net48/Torretor.exe"
else
    LD_PRELOAD=$SERIALLINE xvfb-run -a mono "$REPO/src/bin/Debug/net48/Torretor.exe"
fi
