#!/bin/bash
# Lays the handheld's device folder afresh (tests call it to reset; the start, with --keep, only
# when there is none yet, as the handheld's storage lasts): the run folder's dordalia/,
# a copy of the repo's dordalia/ data, reached as /dordalia and /DORDALIA; /windows holding the
# Widcomm stack's BtStkIf.dll, an empty placeholder (the program only checks that it is there);
# and an empty state/ for the handheld stand-ins (clock, keyboard, radio, soft reset).
# The device's file system ignores letter case and Linux does not: every other spelling the
# program uses of a file or folder name (the literals in src/, as "\dordalia\Ticket.r" or
# FindRecordLine's "Body.a") becomes a symlink to the one file, even one not made yet.
set -e
repo=$(cd "$(dirname "$0")/../.." && pwd)
run=${TORRETOR_RUN:-$repo/run}
mkdir -p "$run"
rm -rf "$run/state" "$run/windows"
if [ "$1" != --keep ] || [ ! -d "$run/dordalia" ]; then
    rm -rf "$run/dordalia"
    cp -r "$repo/dordalia" "$run/dordalia"
fi
mkdir -p "$run/dordalia/pictures" "$run/dordalia/WHBox" "$run/state" "$run/windows"
: > "$run/windows/BtStkIf.dll"
for link in /dordalia /DORDALIA; do
    rm -f "$link"
    ln -s "$run/dordalia" "$link"
done
rm -f /windows
ln -s "$run/windows" /windows

cd "$run/dordalia"
{
    grep -oh '"[^"]*"' "$repo"/src/*.vb | tr -d '"' |
        awk 'tolower($0) ~ /^\\dordalia/ { n = split($0, part, "\\"); for (i = 3; i <= n; i++) print part[i] }
             /^[A-Za-z0-9_-]+\.[A-Za-z0-9]+$/ && !/\.[Dd][Ll][Ll]$/ { print }'
    ls -A
} | grep -E '^[A-Za-z0-9_][A-Za-z0-9_-]*(\.[A-Za-z0-9]+)?$' | sort -u |
    awk '{ key = tolower($0); names[key] = names[key] " " $0; count[key]++ }
         END { for (key in names) if (count[key] > 1) print key names[key] }' |
    while read -r lower names; do
        target=
        for name in $names; do [ -e "$name" ] && target=$name && break; done
        [ -z "$target" ] && target=$lower
        case " $names " in *" $target "*) ;; *) target=${names%% *} ;; esac
        for name in $names; do
            [ "$name" = "$target" ] || [ -e "$name" ] || [ -L "$name" ] || ln -s -- "$target" "$name"
        done
    done
