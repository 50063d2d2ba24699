#!/usr/bin/env bash
# Starts the client under Mono, under Xvfb where there is no display. Build it first (build.sh).
cd "$(dirname "$0")"
export MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs/user32${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1024x768x24" mono src/bin/Debug/net48/MeteoWatcher6.exe
fi
exec mono src/bin/Debug/net48/MeteoWatcher6.exe
