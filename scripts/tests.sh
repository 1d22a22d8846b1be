#!/bin/sh
# Construit les deux projets et passe tous les tests (sous Mono, culture française, heure de Paris).
set -e
. "$(dirname "$0")/environnement.sh"
"$root/scripts/prepare.sh"
export TZ=Europe/Paris
dotnet test "$root/tests/XNET2SQL1.Tests.vbproj" "$@"
