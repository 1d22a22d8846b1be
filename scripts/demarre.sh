#!/bin/sh
# Démarre le programme : prépare la machine, construit, lance sous Mono, sur $DISPLAY ou sur un
# Xvfb (:99) avec zone de notification.
set -e
. "$(dirname "$0")/environnement.sh"
"$root/scripts/prepare.sh"
dotnet build -nologo -v q "$root/002_XNET2SQL1/src/XNET2SQL1.vbproj"
if [ -z "$DISPLAY" ]; then
    ecran_virtuel :99
    pgrep -x trayer >/dev/null || trayer --edge bottom --align right --widthtype request >/dev/null 2>&1 &
fi
exec mono "$root/002_XNET2SQL1/src/bin/Debug/net48/XNET2SQL1.exe"
