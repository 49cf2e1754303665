#!/usr/bin/env bash
# Builds and starts the site as start.sh does, runs the tests against it, then stops the site.
cd "$(dirname "$0")"
setsid ./start.sh &
site=$!
trap 'kill -- -$site' EXIT
for try in $(seq 120); do
    curl -s -o /dev/null http://127.0.0.1:8080/ping.ashx && break
    sleep 1
done
dotnet test tests
