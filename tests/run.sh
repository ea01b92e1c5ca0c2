#!/usr/bin/env bash
# Builds the whole suite and runs every test under Mono (needs a DISPLAY: an X server or Xvfb).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build SylaDorSuite.sln -nologo -v q
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
# Mono 6.8 can free a test domain twice when it unloads it (a double free, then a crash report that hangs): keep the domains.
export MONO_DEBUG=dont-free-domains
# Mono's file dialogs keep per-user state (~/.mono) and need ~/Desktop: the test runs get a fresh home of their own.
home=$(mktemp -d) && mkdir "$home/Desktop"
log=$(mktemp)
status=0
for t in tests/VBTests/bin/Debug/VBTests.dll tests/CSharpTests/bin/Debug/CSharpTests.dll; do
  HOME="$home" XAUTHORITY="${XAUTHORITY:-$HOME/.Xauthority}" timeout -k 10 900 mono "$runner" "$t" -parallel none -noshadow 2>&1 | tee -a "$log" || status=1
done
grep -oE "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" "$log" |
  awk -F'[:,] *' '{t+=$2; e+=$4; f+=$6; s+=$8} END {printf "%d passed, %d failed, %d skipped\n", t-e-f-s, e+f, s}'
rm -rf "$log" "$home"
exit $status
