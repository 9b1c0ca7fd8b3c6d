# Sourced by the scripts: where the stand-ins live and what the program needs to find them.
# TORRETOR_RUN is the run folder (the program's working folder): the device folder's copy, the
# server's files, the printer and reader ports, printer.out and the handheld's state.
REPO=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
export TORRETOR_RUN=${TORRETOR_RUN:-$REPO/run}
export TORRETOR_DEVICES=${TORRETOR_DEVICES:-$TORRETOR_RUN/devices.txt}
export MONO_IOMAP=all
export LD_LIBRARY_PATH=$REPO/stubs/device/build${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}
# Preloaded into the program: the pty line shim and the device folder's file-name stand-in.
SERIALLINE="$REPO/stubs/device/build/libserialline.so $REPO/stubs/device/build/libdevicefs.so"
export FONTCONFIG_FILE=$REPO/stubs/fonts.conf
