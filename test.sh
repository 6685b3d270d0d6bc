#!/bin/bash
# Builds everything and runs the tests under Mono (xunit's console runner), on the display and the
# printer queue that .ci/setup provides.
set -e
cd "$(dirname "$0")"
. .ci/setup
dotnet build tests/Tests.vbproj -nologo -v q
cd tests/bin/Debug/net48
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" Tests.dll
