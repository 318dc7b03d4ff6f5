#!/usr/bin/env bash
# Builds the page and its tests, then runs the tests: each job through the page as start.sh serves it.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj --nologo -v q
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/Tests.dll
