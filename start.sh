#!/usr/bin/env bash
# Starts ElviNia on the device stand-in: stubs/device is the working directory, so its folder "\"
# is the device root. Builds first if needed. Where no DISPLAY is set, it starts Xvfb and openbox
# (the window manager raises the folder pop-up's Activated) and ends them when the program closes.
set -eu
cd "$(dirname "$0")"
dotnet build src --nologo -v q
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:94
  Xvfb "$DISPLAY" -screen 0 800x600x24 & xvfb=$!
  for i in $(seq 50); do [ -e /tmp/.X11-unix/X94 ] && break; sleep 0.1; done
  openbox 2>/dev/null & wm=$!
  trap 'kill "$wm" "$xvfb"' EXIT
fi
unset MONO_IOMAP
cd stubs/device
mono ../../src/bin/Debug/net48/ElviNia.exe
