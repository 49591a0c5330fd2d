#!/usr/bin/env bash
# Builds the library and runs all tests. Time zones come from the stand-in store in stubs/TimeZones.
set -euo pipefail
cd "$(dirname "$0")/.."
export TZDIR="$PWD/stubs/TimeZones" MONO_IOMAP=all
dotnet test tests "$@"
