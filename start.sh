#!/usr/bin/env bash
# Starts CaptureSaveAs here with its argument (/O, /F, /F:path, /X, /P, /P:ON, /P:OFF):
# an X display with a notification area when none is there, the stand-ins of stubs/,
# the output folder as working folder.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
bin=$here/src/bin/Release/net48
[ -f "$bin/CaptureSaveAs.exe" ] || { echo "Run ./build.sh first." >&2; exit 1; }
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:42
  if [ ! -e /tmp/.X11-unix/X42 ]; then
    Xvfb :42 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    sleep 1
  fi
fi
if ! pgrep -x trayer >/dev/null; then
  trayer --edge bottom --align right --widthtype request --height 24 --transparent false >/dev/null 2>&1 &
  sleep 1
fi
export LD_LIBRARY_PATH="$here/out/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export PATH="$here/stubs:$PATH" MONO_IOMAP=all
cd "$bin"
exec "$here/out/CaptureSaveAs" CaptureSaveAs.exe "$@"
