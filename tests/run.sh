#!/usr/bin/env bash
# Builds everything and runs all tests under Mono, with a virtual display where there is none.
set -o pipefail
cd "$(dirname "$0")/.."
dotnet build WatchThis.slnx -nologo -v q || exit 1
display=""
[ -z "${DISPLAY:-}" ] && display="xvfb-run -a"
MONO_IOMAP=all $display mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
  tests/bin/Debug/net48/WatchThis.Tests.dll "$@"
