#!/bin/bash
# Builds the handheld stand-ins (coredll, BthUtil, BtStkIf, sms) and the pty line shim into
# stubs/device/build/, the folder LD_LIBRARY_PATH names. Mono looks a DLL up by the name the
# code spells, in that letter case: "coredll.dll" -> libcoredll.so, "CoreDll.dll" -> libCoreDll.so.
set -e
cd "$(dirname "$0")"
mkdir -p build
lib() { gcc -shared -fPIC -O2 -Wall -o "build/$1" "$2" ${3:-}; }
lib libcoredll.so coredll.c
ln -sf libcoredll.so build/libCoreDll.so
lib libBthUtil.so bthutil.c
lib libBtStkIf.so btstkif.c
lib libsms.so sms.c
lib libserialline.so serialline.c -ldl
lib libdevicefs.so devicefs.c -ldl
