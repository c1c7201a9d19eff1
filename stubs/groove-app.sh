#!/bin/sh
# Stand-in for the Groove Music app, which cannot run here. Like the app, it creates its database when
# the database folder is missing (the dbPath setting under the user profile, one subfolder, then
# EntClientDb.edb), here from the sample EntClientDb.xml, and then runs until it is ended as a
# process named WWAHost (a copy of sleep under that name).
set -e
here=$(cd "$(dirname "$0")" && pwd)
folder="$HOME/$(sed -n 's/.*key="dbPath" value="\([^"]*\)".*/\1/p' "$here/../src/App.config" | tr '\\' /)"
if [ ! -d "$folder" ]; then
    mkdir -p "$folder/1"
    cp "$here/EntClientDb.xml" "$folder/1/EntClientDb.edb"
fi
bin=$(mktemp -d)
cp "$(command -v sleep)" "$bin/WWAHost"
exec "$bin/WWAHost" infinity
