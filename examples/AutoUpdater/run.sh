#!/bin/bash
# Runs the AutoUpdater example: serves server/ (Update.Xml at 1.0.1.0 and Trade.zip) over HTTP on
# 127.0.0.1, copies app/ (Update.Xml at 1.0.0.0) to a fresh program folder and runs the example,
# which offers the update, downloads and unpacks Trade.zip there and records 1.0.1.0.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
port="${PORT:-8731}"
app="$(mktemp -d)"
cp "$here/app/Update.Xml" "$app/"
python3 -m http.server "$port" --bind 127.0.0.1 --directory "$here/server" >/dev/null 2>&1 &
srv=$!
trap 'kill $srv' EXIT
sleep 1
export MONO_IOMAP=all
cd "$app"
xvfb-run -a mono "$here/../../bin/AutoUpdaterExample.exe" "http://127.0.0.1:$port/" "$app"
ls "$app"
