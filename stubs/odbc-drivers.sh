#!/bin/sh
# STAND-IN for the Windows registry key HKLM\SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers that
# ParamDB.drivers reads: written into Mono's registry from the drivers unixODBC has installed.
dir="/etc/mono/registry/LocalMachine/software/odbc/odbcinst.ini/odbc drivers"
mkdir -p "$dir"
{
    echo '<values>'
    odbcinst -q -d | sed -n 's/^\[\(.*\)\]$/<value name="\1" type="string">Installed<\/value>/p'
    echo '</values>'
} > "$dir/values.xml"
