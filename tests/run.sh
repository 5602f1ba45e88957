#!/bin/bash
# Builds the test project and runs it under Mono and Xvfb; extra arguments go to the xunit console runner.
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
. "$ROOT/scripts/env.sh"
dotnet build "$ROOT/tests/Tests.vbproj" -v q -nologo 2>&1 | grep -E "error|Build succeeded" | sort -u
RUNNER=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48 2>/dev/null | head -1)
cd "$ROOT/out/tests" && xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER/xunit.console.exe" "$ROOT/out/tests/Tests.dll" -noshadow -parallel none "$@"
