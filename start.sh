#!/usr/bin/env bash
# Builds the program and its web-site stand-in (stubs/site), starts the site on 127.0.0.1, and
# runs telvivik.exe in its install folder with http_proxy pointing at the site.
set -e
cd "$(dirname "$0")"
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" "$0" "$@"; fi
port=${SITE_PORT:-8631}
dotnet build stubs/site/site.vbproj
(cd stubs/site && exec mono bin/Debug/net48/site.exe "$port") &
site=$!
trap 'kill $site' EXIT
until (echo > /dev/tcp/127.0.0.1/$port) 2>/dev/null; do sleep 0.5; done
cd src/bin/Debug/net48
MONO_IOMAP=all FC_LANG=zh-cn http_proxy=http://127.0.0.1:$port mono telvivik.exe
