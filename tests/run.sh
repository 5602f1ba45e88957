#!/bin/bash
# Builds the test project and runs it under Mono and Xvfb; extra arguments go to the xunit console runner.
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
. "$ROOT/scripts/env.sh"
dotnet build "$ROOT/tests/Tests.vbproj" -v q -nologo 2>&1 | grep -E "error|Build succeeded" | sort -u
# The runner runs from a copy inside the install layout, so that the program's folder (App.Path) is out/tests and its
# ..\Storage, ..\LanguageFiles reach out/; the tests' temporary files go under .data/tmp.
export TMPDIR="$ROOT/.data/tmp"; mkdir -p "$TMPDIR"
cp -u ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/* "$ROOT/out/tests/"
cd "$ROOT/out/tests" && xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe Tests.dll -noshadow -parallel none "$@"
