#!/bin/bash
# Builds the program if needed and starts it under Mono, with the stand-ins of stubs/ first on PATH.
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj -nologo -v q > /dev/null
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
if [ -n "$DISPLAY" ]; then exec mono src/bin/Debug/net48/Wipe.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1024x768x24" mono src/bin/Debug/net48/Wipe.exe "$@"
