#!/usr/bin/env bash
# Builds both parts and their tests, then runs the tests under Mono in a virtual X display.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
rc=0

# Scanner helper: its tests run Twain32.exe against the stand-in TWAIN manager (stubs/twain).
twain=$(xvfb-run -a dotnet test 002_ScanViewTwain32/tests/Twain32.Tests -nologo 2>&1) || rc=$?
echo "$twain" | grep -E "^\s+(Failed|Error Message|Expected|Actual)|Passed!|Failed!" || true

dotnet build 001_MeterViewPro/tests/App.Tests -nologo -v q
out="$PWD/001_MeterViewPro/tests/App.Tests/bin/Debug/net48"
# libptymodem.so gives the stand-in meter's pseudo-terminal the serial line it lacks (stubs/MeterSim).
(cd "$out" && LD_PRELOAD="$out/libptymodem.so" timeout 1500 xvfb-run -a mono xunit.console.exe App.Tests.dll -noshadow -xml results.xml) || rc=$?
python3 - "$out/results.xml" "$twain" <<'PY'
import re, sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find("assembly")
m = re.search(r"Failed:\s+(\d+), Passed:\s+(\d+)", sys.argv[2])
failed, passed = (int(m.group(1)), int(m.group(2))) if m else (1, 0)
print(f"{int(a.get('passed')) + passed} passed, {int(a.get('failed')) + failed} failed")
PY
exit $rc
