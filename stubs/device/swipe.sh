#!/bin/sh
# Stand-in for the Bluetooth licence card reader: socat runs this each time the reader's port
# is opened. It sends one sample swipe (a made-up licence, text ending in CR LF), then waits
# until the port is closed.
sleep 0.3
printf '%s\r\n' '%CASAMPLE CITY^SAMPLE$DRIVER^100 MAIN ST^?;6360000000000000000=301219800101?'
exec cat >/dev/null
