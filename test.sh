#!/usr/bin/env bash
# Builds every project and runs all tests under Mono, windows on a virtual X display.
# Each test assembly runs in a process of its own, as the programs do (ExprLn's state is static).
set -uo pipefail
cd "$(dirname "$0")"
dotnet build All.slnx || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
for tests in tests/*/bin/Debug/net48/*.Tests.dll; do
  # A fresh home: Mono's file dialogs would otherwise open in the folder an earlier run left.
  HOME=$(mktemp -d) xvfb-run -a mono "$runner" "$tests" -parallel none -noappdomain || status=1
done
exit $status
