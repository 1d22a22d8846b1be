#!/bin/sh
# Prépare la machine : paquets manquants, stand-ins (stubs/), MariaDB locale avec sa base et
# son utilisateur. Appelé par demarre.sh et tests.sh.
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
sudo=""
[ "$(id -u)" = 0 ] || sudo=sudo

manque=""
for p in mono-complete mariadb-server mariadb-client odbc-mariadb unixodbc xvfb xdotool imagemagick gcc trayer openbox x11-utils; do
    dpkg -s "$p" >/dev/null 2>&1 || manque="$manque $p"
done
if [ -n "$manque" ]; then
    $sudo apt-get update -qq
    DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y -qq $manque
fi

# Fonctions Windows (kernel32, shell32) et liste des pilotes ODBC
mkdir -p "$root/stubs/build"
if [ ! -f "$root/stubs/build/libshell32.so" ] || [ "$root/stubs/win32.c" -nt "$root/stubs/build/libshell32.so" ]; then
    gcc -shared -fPIC -O2 -o "$root/stubs/build/libshell32.so" "$root/stubs/win32.c"
fi
ln -sf libshell32.so "$root/stubs/build/libkernel32.so"
$sudo "$root/stubs/odbc-drivers.sh"
# Debian inscrit le pilote MariaDB avec Threading=0 : unixODBC ne sérialise pas les appels, et le
# fil du ramasse-miettes, qui libère les commandes abandonnées, parle alors sur une connexion en
# même temps que le programme ; le serveur la coupe. Threading=3 sérialise tous les appels.
$sudo sed -i 's/^Threading=0$/Threading=3/' /etc/odbcinst.ini

# MariaDB sur localhost seulement, avec le sql_mode du code (voir README)
if ! mysqladmin ping >/dev/null 2>&1; then
    $sudo mkdir -p /run/mysqld
    $sudo chown mysql:mysql /run/mysqld
    $sudo sh -c 'mysqld_safe --bind-address=127.0.0.1 --sql-mode=NO_ENGINE_SUBSTITUTION >/dev/null 2>&1 &'
    i=0
    until mysqladmin ping >/dev/null 2>&1; do
        i=$((i + 1)); [ $i -lt 60 ] || { echo "MariaDB ne démarre pas" >&2; exit 1; }
        sleep 1
    done
fi
$sudo mysql -e "SET GLOBAL sql_mode='NO_ENGINE_SUBSTITUTION';
CREATE DATABASE IF NOT EXISTS meteo;
CREATE DATABASE IF NOT EXISTS meteo_tests;
CREATE USER IF NOT EXISTS 'meteo'@'localhost' IDENTIFIED BY 'meteo';
GRANT ALL ON meteo.* TO 'meteo'@'localhost';
GRANT ALL ON meteo_tests.* TO 'meteo'@'localhost';
CREATE USER IF NOT EXISTS 'meteo_tests'@'localhost' IDENTIFIED BY 'meteo_tests';
GRANT ALL ON meteo_tests.* TO 'meteo_tests'@'localhost';
GRANT CREATE USER ON *.* TO 'meteo_tests'@'localhost';"
