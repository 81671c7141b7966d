#!/bin/sh
# Starts the program after what it needs from stubs/: the registry's default state and the web
# stand-in, which stops with the program. On the display in DISPLAY, else under xvfb-run.
set -e
cd "$(dirname "$0")"
dotnet build stubs/InternetSettings -v q
dotnet build src -v q
mono stubs/InternetSettings/bin/Debug/net48/InternetSettings.exe
nginx -p stubs/web -c nginx.conf -e stderr &
web=$!
trap 'kill $web' EXIT
export http_proxy=http://127.0.0.1:18080 MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then display=; else display='xvfb-run -a -s -noreset'; fi
$display mono src/bin/Debug/net48/WindowsApplication1.exe
