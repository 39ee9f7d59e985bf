#!/usr/bin/env bash
# Builds every project and runs every test assembly under Mono; needs an X display (DISPLAY).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build LogViewer.slnx -v q -nologo
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472)/xunit.console.exe
export LANG=ko_KR.UTF-8 MONO_IOMAP=all
status=0
out=$(mktemp)
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  (cd "$(dirname "$dll")" && mono "$runner" "$(basename "$dll")" -noshadow) | tee -a "$out" || status=1
done
awk '/Total:/ { gsub(",", ""); t += $3; f += $7 + $5 } END { print t - f " passed, " f " failed" }' "$out"
rm -f "$out"
exit $status
