# Variables communes à demarre.sh et tests.sh (à sourcer) : stand-ins, culture.
root=$(cd "$(dirname "$0")/.." && pwd)
export LANG=fr_FR.UTF-8
export LD_PRELOAD="$root/stubs/build/libshell32.so"
export LD_LIBRARY_PATH="$root/stubs/build${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export PATH="$root/stubs:$PATH"

# Démarre un Xvfb sur l'écran $1 avec un gestionnaire de fenêtres (pour réduire une fenêtre),
# s'il n'y tourne pas déjà, et le prend pour DISPLAY.
ecran_virtuel() {
    if ! DISPLAY=$1 xdpyinfo >/dev/null 2>&1; then
        Xvfb "$1" -screen 0 1280x1024x24 >/dev/null 2>&1 &
        sleep 1
        DISPLAY=$1 openbox >/dev/null 2>&1 &
        sleep 1
    fi
    export DISPLAY=$1
}
