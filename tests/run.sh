#!/usr/bin/env bash
# Builds everything and runs all tests under Mono. With no display it makes a virtual one, with a
# window manager so that minimizing works as on a desktop.
set -o pipefail
cd "$(dirname "$0")/.."
dotnet build WatchThis.slnx -nologo -v q || exit 1
export MONO_IOMAP=all
run=(mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
  tests/bin/Debug/net48/WatchThis.Tests.dll "$@")
if [ -n "${DISPLAY:-}" ]; then
  "${run[@]}"
else
  xvfb-run -a bash -c 'openbox >/dev/null 2>&1 & sleep 1; "$@"' run "${run[@]}"
fi
