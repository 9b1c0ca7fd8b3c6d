#!/bin/bash
# Starts the stand-ins in the run folder: builds the handheld's native libraries, lays the device
# folder when there is none yet, starts the agency server (nginx on 127.0.0.1:8080), the printer
# ports COM8 and COM7 (every byte printed lands in printer.out) and the card reader's port COM5
# (one swipe line each time it is opened). Their process ids go to stubs.pids; stubs/down.sh
# stops them.
set -e
. "$(dirname "$0")/env.sh"
bash "$REPO/stubs/down.sh"
bash "$REPO/stubs/device/build.sh"
mkdir -p "$TORRETOR_RUN"
cd "$TORRETOR_RUN"
cp "$REPO/stubs/device/devices.txt" devices.txt
bash "$REPO/stubs/device/lay-device.sh" --keep

# The server: a fresh copy of www, with the files RefreshFile downloads taken from dordalia/
# (under the names the program asks for) and the officers' message files (<badge>.A).
rm -rf www nginx-temp
cp -r "$REPO/stubs/server/www" www
mkdir -p nginx-temp
for name in ALLBOOT.A VBOOT.T VIRTPERM.A CUSTOM.A PLAYOUT.A REASON.T PINFO.A ALL.A; do
    file=$(find "$REPO/dordalia" -maxdepth 1 -type f -iname "$name" | head -1)
    if [ -n "$file" ]; then cp "$file" "www/DemoTickets/$name"; fi
done
find "$REPO/dordalia" -maxdepth 1 -type f -iregex '.*/[0-9]+\.a' -exec cp {} www/DemoTickets/ \;
nginx -p "$TORRETOR_RUN/" -c "$REPO/stubs/server/nginx.conf" -e nginx-error.log
for i in $(seq 50); do [ -s nginx.pid ] && break; sleep 0.1; done
echo "nginx $(cat nginx.pid)" >> stubs.pids

# The printer: two ports (COM7 on the MC65, COM8 otherwise) appending to printer.out.
for port in COM8 COM7; do
    setsid socat -u "pty,link=$port,raw,echo=0,ignoreeof" OPEN:printer.out,creat,append &
    echo "socat $!" >> stubs.pids
done
# The card reader: a new pty each time, sending one swipe when it is opened.
setsid bash -c 'while :; do socat pty,link=COM5,raw,echo=0,wait-slave EXEC:"sh $0" || sleep 1; done' \
    "$REPO/stubs/device/swipe.sh" &
echo "reader $!" >> stubs.pids
for i in $(seq 50); do [ -e COM8 ] && [ -e COM7 ] && [ -e COM5 ] && break; sleep 0.1; done
