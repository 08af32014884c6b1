#!/usr/bin/env bash
# Runs the instrument stand-in (Instrument.exe) behind a pseudo-terminal linked as PORT
# (default /dev/ttyUSB0) until it is stopped; MODEL (default AFG-2225) is what *IDN? reports,
# and the MODEL "silent" puts a port there that reads and never answers. An idle holder keeps
# the pty's slave side open, so the program may close and reopen the port.
# Usage: run.sh [PORT [MODEL]]
port="${1:-/dev/ttyUSB0}"
model="${2:-AFG-2225}"
here="$(cd "$(dirname "$0")" && pwd)"
trap 'kill $(jobs -p) 2>/dev/null' EXIT
if [ "$model" = silent ]; then
    socat "pty,link=$port,raw,echo=0" "SYSTEM:cat >/dev/null" &
else
    socat "pty,link=$port,raw,echo=0" "EXEC:mono $here/bin/Debug/net48/Instrument.exe $model" &
fi
for _ in $(seq 50); do [ -e "$port" ] && break; sleep 0.1; done
sleep infinity <>"$port" &
wait
