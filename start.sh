#!/usr/bin/env bash
# Builds the site and serves it on http://127.0.0.1:8080 until nginx ends.
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj
fastcgi-mono-server4 /applications=/:src /socket=tcp:127.0.0.1:9000 &
fastcgi=$!
trap 'kill $fastcgi' EXIT
nginx -p "$PWD" -c nginx.conf
