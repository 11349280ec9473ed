#!/usr/bin/env bash
# Builds CaptureSaveAs with the stand-ins of stubs/ and runs the tests; installs what it needs when missing.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
cd "$here"

need=()
command -v mono >/dev/null || need+=(mono-devel)
command -v Xvfb >/dev/null || need+=(xvfb)
command -v trayer >/dev/null || need+=(trayer)
command -v xdotool >/dev/null || need+=(xdotool)
command -v gcc >/dev/null || need+=(gcc)
[ -f /usr/include/X11/extensions/Xfixes.h ] || need+=(libx11-dev libxfixes-dev)
[ -d /usr/share/fonts/opentype/ipafont-gothic ] || need+=(fonts-ipafont-gothic)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

mkdir -p out/lib
gcc -shared -fPIC -O2 -o out/lib/libuser32.so stubs/user32.c -lX11 -lXfixes -lpthread
gcc -shared -fPIC -O2 -o out/lib/libkernel32.so stubs/kernel32.c
# Mono names a process after its runtime's file: copies named after the program let the
# double-start check see instances of it, and keep the tests' process apart from them.
cp /usr/bin/mono-sgen out/CaptureSaveAs
cp /usr/bin/mono-sgen out/CaptureSaveAsTests
dotnet build tests/CaptureSaveAs.Tests.vbproj -c Release -nologo -v q

runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
work=$(mktemp -d)
Xvfb -displayfd 3 -screen 0 1280x1024x24 3>"$work/display" 2>/dev/null &
xvfb=$!
trap 'kill $xvfb 2>/dev/null; rm -rf "$work"' EXIT
while [ ! -s "$work/display" ]; do sleep 0.1; done
# A notification area, as the program has at a real start: the tray icon docks into it.
DISPLAY=:$(cat "$work/display") trayer --edge bottom --align right --widthtype request --height 24 --transparent false >/dev/null 2>&1 &
tray=$!
trap 'kill $tray $xvfb 2>/dev/null; rm -rf "$work"' EXIT
sleep 1
mkdir "$work/home"
set +e
(cd "$work/home" && HOME=$PWD DISPLAY=:$(cat "$work/display") MONO_IOMAP=all \
  LD_LIBRARY_PATH="$here/out/lib" PATH="$here/stubs:$PATH" \
  "$here/out/CaptureSaveAsTests" "$runner" "$here/tests/bin/Release/net48/CaptureSaveAs.Tests.dll" -parallel none -noshadow) | tee "$work/log"
rc=${PIPESTATUS[0]}
set -e
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$work/log" |
  { read -r t e f s && echo "$((t - e - f - s)) passed, $((e + f)) failed, $s skipped"; }
exit "$rc"
