#!/bin/bash
# Lays out the install folder the programs run from (install/, out of the build's output)
# and creates the data folders the code writes into.
set -e
cd "$(dirname "$0")"
mkdir -p install
for project in MyMoviesCommon 001_BelneBex/src 002_BelneBex/src 003_DenonAVR4310/src 004_BelneBex/src 007_imdb/src; do
    cp -r "$project"/bin/Debug/net48/. install/
done
# The Media Center registration files of the add-ins
cp 005_BelneBex/src/MyMoviesBackgroundService.xml 008_BelneBex/src/MyMovies.xml install/
data=/usr/share
for product in "My Movies" BelneBex; do
    mkdir -p "$data/$product/FileStorage/User Customization/Input Switchers"
    cp 003_DenonAVR4310/src/bin/Debug/net48/DenonAVR4310.dll "$data/$product/FileStorage/User Customization/Input Switchers/"
done
mkdir -p "$data/My Movies/Logs"

# Registry keys (Mono keeps HKEY_LOCAL_MACHINE as folders of values.xml files).
registry=/etc/mono/registry/LocalMachine
regkey() { # KEY then NAME TYPE VALUE triples
    local key="$registry/${1,,}"; shift
    mkdir -p "$key"
    { echo "<values>"
      while [ $# -gt 0 ]; do echo "<value name=\"$1\" type=\"$2\">$3</value>"; shift 3; done
      echo "</values>"; } > "$key/values.xml"
}
# A sample changer "Living Room" for each changer handler, with the stand-ins' addresses.
for changer in "BelneBex:Sony BDP-CX7000ES" "My Movies:Sony DVP-CX777ES"; do
    regkey "software/${changer%%:*}/DVD Changers/Living Room" Type string "${changer#*:}" COM int 1 IP string 127.0.0.1 \
        Switcher string "Denon AVR-4310 TCP/IP" SwitcherIP string 127.0.0.1 SwitcherCOM int 23 ChangerInput string DVD PCInput string HDP
done
