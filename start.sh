#!/usr/bin/env bash
# Builds Updater into run/app and puts the target stand-in there at 1.0.0.0 (kept when one is already
# there, so a second start shows what Download unpacked), serves run/downloads with Version.txt 1.1.0.0
# and Update.zip from stubs/download-server.sh on 127.0.0.1, points Updater.exe.config at it and starts
# Updater from run/app. The server stops when the window closes.
set -e
cd "$(dirname "$0")"
port=${PORT:-8765}
dotnet build src -o run/app
if [ ! -e "run/app/Batch Image Converter.exe" ]; then
  dotnet build stubs/Target -p:FileVersion=1.0.0.0 -o run/target
  cp "run/target/Batch Image Converter.exe" run/app/
fi
sed -i "s#<value>[^<]*</value>#<value>http://127.0.0.1:$port/</value>#" run/app/Updater.exe.config
stubs/download-server.sh run/downloads 1.1.0.0 "$port" &
server=$!
trap 'kill $server' EXIT
until (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; do kill -0 $server; sleep 0.2; done
cd run/app && MONO_IOMAP=all mono Updater.exe
