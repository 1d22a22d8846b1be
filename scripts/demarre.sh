#!/bin/sh
# Démarre le programme : prépare la machine, construit, lance sous Mono.
set -e
. "$(dirname "$0")/environnement.sh"
"$root/scripts/prepare.sh"
dotnet build -nologo -v q "$root/002_XNET2SQL1/src/XNET2SQL1.vbproj"
exec mono "$root/002_XNET2SQL1/src/bin/Debug/net48/XNET2SQL1.exe"
