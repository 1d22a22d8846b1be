#!/bin/sh
# Construit les deux projets et passe tous les tests (sous Mono, culture française, heure de Paris),
# sur un Xvfb à eux (:98), sans zone de notification : les icônes restantes bloqueraient la fin.
set -e
. "$(dirname "$0")/environnement.sh"
"$root/scripts/prepare.sh"
ecran_virtuel :98
export TZ=Europe/Paris
dotnet test "$root/tests/XNET2SQL1.Tests.vbproj" "$@"
