#!/bin/bash
# Builds the program and its tests and runs every test under Mono, under Xvfb when there is no
# display, with the site stand-in that the tests start (stubs/site.sh). Ends with "N passed, N failed".
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
export SITE_STATE=${SITE_STATE:-$root/stubs/site/obj/state}
dotnet build -v q -nologo "$root/tests/GetHc360.Tests.vbproj" >/dev/null
dotnet build -v q -nologo "$root/stubs/site/Site.vbproj" -o "$SITE_STATE/bin" >/dev/null
cd "$root/tests/bin/Debug/net48"
export HOME=$SITE_STATE/home MONO_IOMAP=all LANG=zh_CN.GB2312 http_proxy=http://127.0.0.1:18360
run=(timeout 1200 mono xunit.console.exe GetHc360.Tests.dll -noappdomain -noshadow -parallel none -xml results.xml "$@")
status=0
if [ -n "$DISPLAY" ]; then "${run[@]}" || status=$?; else xvfb-run -a -s "-screen 0 1024x768x24" "${run[@]}" || status=$?; fi
count() { grep -o "$1=\"[0-9]*\"" results.xml | head -1 | grep -o '[0-9]*'; }
echo "$(count passed) passed, $(count failed) failed"
exit $status
