#!/usr/bin/env bash
# Builds everything (the programs, the stand-ins in stubs/, the tests) and runs the tests under
# Mono on a virtual X display. Installs the Debian packages it needs when they are missing.
set -euo pipefail
cd "$(dirname "$0")"
need=()
for p in mono-devel libmono-system-windows-forms4.0-cil xvfb gcc socat groff-base ghostscript xpdf xchm cups printer-driver-cups-pdf fp-utils-3.2.2; do
    dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
mkdir -p stubs/bin
gcc -shared -fPIC -O2 -o stubs/bin/libwinapi.so stubs/winapi/winapi.c
gcc -shared -fPIC -O2 -o stubs/bin/libptymodem.so stubs/ptymodem/ptymodem.c -ldl
dotnet build AFG200.slnx -nologo -v q -clp:ErrorsOnly
bash stubs/printer.sh
export LD_LIBRARY_PATH="$PWD/stubs/bin" LD_PRELOAD="$PWD/stubs/bin/libptymodem.so" MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
    export DISPLAY=:97
    Xvfb "$DISPLAY" -screen 0 1280x1024x24 >/dev/null 2>&1 &
    sleep 2
fi
export AFG_PORT="${AFG_PORT:-/dev/ttyUSB0}" AFG_SILENT_PORT="${AFG_SILENT_PORT:-/dev/ttyUSB9}"
export AFG_PORT_125="${AFG_PORT_125:-/dev/ttyUSB8}"
stubs/instrument/run.sh "$AFG_PORT" &
stubs/instrument/run.sh "$AFG_SILENT_PORT" silent &
stubs/instrument/run.sh "$AFG_PORT_125" AFG-2125P &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
sleep 2
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
rm -f tests/results.xml
# The run is judged by the results it wrote: Mono may still crash while it shuts down after them.
mono "$runner" tests/AFG200.Tests/bin/Debug/net48/AFG200.Tests.dll -noappdomain -parallel none -xml tests/results.xml "$@" || true
python3 -c "import sys,xml.etree.ElementTree as E; a=E.parse('tests/results.xml').getroot().find('assembly'); p,f=int(a.get('passed')),int(a.get('failed'))+int(a.get('errors')); print(p,'passed,',f,'failed'); sys.exit(f>0 or p==0)"
