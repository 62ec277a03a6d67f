#!/usr/bin/env bash
# Starts Dranelix: builds it if needed, starts the Oracle stand-in, puts the host stand-ins on the
# PATH and runs the program with mono on the current DISPLAY.
set -e
cd "$(dirname "$0")"
exe=src/bin/Debug/net48/Dranelix.exe
if [ ! -f "$exe" ] || [ -n "$(find src stubs -newer "$exe" \( -name '*.vb' -o -name '*.vbproj' -o -name '*.resx' \) -not -path '*/obj/*' -not -path '*/bin/*' | head -1)" ]; then
  dotnet build src/Dranelix.vbproj -v q -nologo
fi
bash stubs/oracle/start.sh
[ -f stubs/printer/setup.sh ] && { bash stubs/printer/setup.sh || echo "no PDF printer: printing and preview are not available"; }
. stubs/env.sh
exec mono "$exe" "$@"
