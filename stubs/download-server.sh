#!/usr/bin/env bash
# Stand-in for the download server that Updater fetches Version.txt and Update.zip from:
# lays out FOLDER with Version.txt holding VERSION and an Update.zip that holds the target stand-in
# (stubs/Target) built at VERSION, then serves FOLDER on 127.0.0.1:PORT with python3's http.server.
# Usage: stubs/download-server.sh FOLDER VERSION PORT
set -e
mkdir -p "$1"
folder=$(cd "$1" && pwd) version=$2 port=$3
target=$(mktemp -d)
dotnet build "$(dirname "$0")/Target" -p:FileVersion="$version" -o "$target" >/dev/null
printf '%s' "$version" > "$folder/Version.txt"
rm -f "$folder/Update.zip"
(cd "$target" && python3 -m zipfile -c "$folder/Update.zip" "Batch Image Converter.exe")
rm -rf "$target"
exec python3 -m http.server "$port" --bind 127.0.0.1 --directory "$folder"
