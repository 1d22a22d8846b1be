# Variables communes à demarre.sh et tests.sh (à sourcer) : stand-ins, culture, écran.
root=$(cd "$(dirname "$0")/.." && pwd)
export LANG=fr_FR.UTF-8
export LD_PRELOAD="$root/stubs/build/libshell32.so"
export LD_LIBRARY_PATH="$root/stubs/build${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export PATH="$root/stubs:$PATH"
if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    export DISPLAY=:99
    sleep 1
    # gestionnaire de fenêtres (réduire une fenêtre) et zone de notification (icône du programme)
    openbox >/dev/null 2>&1 &
    trayer --edge bottom --align right --widthtype request >/dev/null 2>&1 &
fi
