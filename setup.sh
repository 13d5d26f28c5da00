#!/bin/bash
# Lays out the install folder the programs run from (install/, out of the build's output)
# and creates the data folders the code writes into.
set -e
cd "$(dirname "$0")"
mkdir -p install
for project in MyMoviesCommon 003_DenonAVR4310/src 007_imdb/src; do
    cp -r "$project"/bin/Debug/net48/. install/
done
data=/usr/share
mkdir -p "$data/My Movies/FileStorage/User Customization/Input Switchers" \
         "$data/BelneBex/FileStorage/User Customization/Input Switchers"
