#!/bin/bash
# Builds the program and its tests and runs them under Mono and Xvfb, in a fresh home folder.
set -e
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
bash "$ROOT/start.sh" --prepare
dotnet build "$ROOT/tests/GalneTec.Tests/GalneTec.Tests.vbproj" -nologo -v q
export HOME="$(mktemp -d)"
export MONO_IOMAP=all
export PATH="$ROOT/run/bin:$PATH"
cd "$ROOT/run"
cp -r "$ROOT/tests/GalneTec.Tests/bin/Debug/net48"/. .
RUNNER="$(find ~/.nuget/packages/xunit.runner.console/2.9.3 /root/.nuget/packages/xunit.runner.console/2.9.3 -name xunit.console.exe -path '*net48*' 2>/dev/null | head -1)"
xvfb-run -a -s "-screen 0 1400x900x24" mono "$RUNNER" GalneTec.Tests.dll -noshadow "$@"
