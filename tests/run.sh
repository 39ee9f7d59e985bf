#!/usr/bin/env bash
# Builds every project and runs every test assembly under Mono. First it starts what the tests need
# and is not already there: an X display (Xvfb :97) when DISPLAY is not set, the SQL Server stand-in
# on 127.0.0.1:49512 and :49513 with the sample rows, and the FTP log server on port 21; at the end
# it stops what it started, by process id.
set -euo pipefail
cd "$(dirname "$0")/.."
started=()
trap 'for pid in "${started[@]}"; do kill "$pid" 2>/dev/null || true; done' EXIT
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 & started+=($!)
  export DISPLAY=:97
fi
if ! listening 49512; then
  python3 stubs/sqlserver/tds_server.py --port 49512 --port 49513 --seed tests/LogViewer.Tests/sample.sql >/dev/null & started+=($!)
fi
if ! listening 21; then
  /usr/bin/python3 stubs/ftpserver/ftp_server.py >/dev/null 2>&1 & started+=($!)
fi
dotnet build LogViewer.slnx -v q -nologo
for port in 49512 49513 21; do
  for try in $(seq 50); do listening $port && break; sleep 0.1; done
done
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
