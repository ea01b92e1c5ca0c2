#!/usr/bin/env bash
# Builds the whole suite and runs every test under Mono (needs a DISPLAY: an X server or Xvfb).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build SylaDorSuite.sln -nologo -v q
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
status=0
for t in tests/VBTests/bin/Debug/VBTests.dll tests/CSharpTests/bin/Debug/CSharpTests.dll; do
  mono "$runner" "$t" -parallel none -noshadow || status=1
done
exit $status
