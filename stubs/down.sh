#!/bin/bash
# Stops the stand-ins that stubs/up.sh started, by the process ids it wrote to stubs.pids.
. "$(dirname "$0")/env.sh"
pids=$TORRETOR_RUN/stubs.pids
[ -f "$pids" ] || exit 0
while read -r what pid; do
    case "$what:$(ps -o comm= -p "$pid")" in
        nginx:nginx) kill -QUIT "$pid" ;;
        socat:socat | reader:bash) kill -- "-$pid" ;;
    esac
done < "$pids"
rm -f "$pids" "$TORRETOR_RUN/nginx.pid"
exit 0
