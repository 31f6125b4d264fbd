#!/usr/bin/env bash
# Builds every project and runs all tests under Mono, windows on a virtual X display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build All.slnx
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/*/bin/Debug/net48/*.Tests.dll -parallel none -noappdomain
