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
fi
