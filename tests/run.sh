#!/usr/bin/env bash
# Builds the program, its tests and the stand-in servers, starts the servers, then runs the tests
# under Mono inside Xvfb, with the public-address service reached through http_proxy.
# Closes with the line "N passed, N failed"; exits non-zero when a test fails.
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Caurdure.Tests.vbproj -c Release || exit 1
dotnet build stubs/Servers -c Release || exit 1
out=tests/bin/Release/net48
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
cp "$packages"/xunit.runner.console/2.9.3/tools/net48/* "$out"/
rm -f "$out"/results.xml "$out"/CaurdureData.ini
mono stubs/Servers/bin/Release/net48/Servers.exe > "$out"/servers.log 2>&1 &
servers=$!
trap 'kill $servers' EXIT
for i in $(seq 100); do grep -q 10180 "$out"/servers.log && break; sleep 0.1; done
(cd "$out" && http_proxy=http://127.0.0.1:10180 MONO_IOMAP=all xvfb-run -a -s "-screen 0 1400x1000x24" \
    mono xunit.console.exe Caurdure.Tests.dll -parallel none -appdomains denied -noshadow -xml results.xml)
code=$?
python3 - "$out/results.xml" "$code" <<'PY'
import sys, xml.etree.ElementTree as ET
try:
    a = ET.parse(sys.argv[1]).getroot().find("assembly")
    passed, failed = int(a.get("passed")), int(a.get("failed")) + int(a.get("errors"))
except Exception:
    passed, failed = 0, 1
if sys.argv[2] != "0" and failed == 0:
    failed = 1
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed else 0)
PY
