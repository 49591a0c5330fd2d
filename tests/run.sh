#!/usr/bin/env bash
# Builds the library and runs all tests. Time zones come from the stand-in store in stubs/TimeZones.
# Tests that read the keyboard or screen (trait Needs=Display) run in a second pass under Xvfb;
# the others run without a display, where a message box fails at once instead of waiting.
set -euo pipefail
cd "$(dirname "$0")/.."
export TZDIR="$PWD/stubs/TimeZones" MONO_IOMAP=all
unset DISPLAY
dotnet test tests --filter "Needs!=Display" "$@"
xvfb-run -a dotnet test tests --no-build --filter "Needs=Display" "$@"
