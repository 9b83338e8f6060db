#!/bin/bash
# Builds the program and its tests, then runs the tests under Mono and Xvfb with a home of their own.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/Wipe.Tests.vbproj -nologo -v q
export HOME="$(mktemp -d)" MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
export XDG_CONFIG_HOME="$HOME/.config" XDG_DATA_HOME="$HOME/.local/share" XDG_CACHE_HOME="$HOME/.cache" TMPDIR="$HOME/tmp" WIPE_STUB_LOG="$HOME/stubs.log"
mkdir -p "$TMPDIR"
xvfb-run -a mono tests/bin/Debug/net48/Wipe.Tests.exe "$PWD/tests/bin/Debug/net48/Wipe.Tests.exe" -noappdomain "$@"
