#!/bin/bash
# Builds and starts the program under Mono with the site stand-in from stubs/ (see README.md).
# Under Xvfb when there is no display. The program's folder is src/bin/Debug/net48.
set -e
root=$(cd "$(dirname "$0")" && pwd)
port=${SITE_PORT:-8360}
export SITE_STATE=${SITE_STATE:-$root/stubs/site/obj/state}
dotnet build -v q -nologo "$root/src/GetHc360.vbproj" >/dev/null
"$root/stubs/site.sh" "$port" &
site=$!
trap 'kill $site 2>/dev/null' EXIT
until (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; do sleep 1; done
cd "$root/src/bin/Debug/net48"
export HOME=$SITE_STATE/home http_proxy=http://127.0.0.1:$port MONO_IOMAP=all LANG=zh_CN.GB2312
if [ -n "$DISPLAY" ]; then mono GetHc360.exe; else xvfb-run -a -s "-screen 0 1024x768x24" mono GetHc360.exe; fi
