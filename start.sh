#!/usr/bin/env bash
# Starts AFG200 under Mono with the stand-ins from stubs/ (run ./test.sh once before, to build).
cd "$(dirname "$0")"
export LD_LIBRARY_PATH="$PWD/stubs/bin" LD_PRELOAD="$PWD/stubs/bin/libptymodem.so" MONO_IOMAP=all
export DISPLAY="${DISPLAY:-:0}" MONO_HELP_VIEWER="$PWD/stubs/helpviewer"
bash stubs/printer.sh
stubs/instrument/run.sh "${AFG_PORT:-/dev/ttyUSB0}" &
trap 'kill $! 2>/dev/null' EXIT
sleep 2
mono AFG200/src/bin/Debug/net48/AFG200.exe "$@"
