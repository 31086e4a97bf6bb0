#!/usr/bin/env bash
# Builds the site and starts it: mono-fastcgi-server4 behind nginx on 127.0.0.1:8080.
# ./site.sh        prints the page's URL and serves until stopped (Ctrl-C)
# ./site.sh test   runs the tests against it, then stops it
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj
mkdir -p .run/temp
trap 'kill $(jobs -p) 2>/dev/null' EXIT
fastcgi-mono-server4 --applications=/:"$PWD/src" --socket=tcp:127.0.0.1:9000 > .run/mono.log 2>&1 &
nginx -p "$PWD/.run/" -c "$PWD/nginx.conf" &
url=http://127.0.0.1:8080/_dev/helper001.aspx
curl -sf -o /dev/null --retry 90 --retry-connrefused --retry-delay 1 $url
if [ "$1" = test ]; then dotnet test tests; else echo "$url"; wait; fi
