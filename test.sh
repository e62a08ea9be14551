#!/usr/bin/env bash
# Builds the meter program and its tests, then runs the tests under Mono in a virtual X display.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all

dotnet build 001_MeterViewPro/tests/App.Tests -nologo -v q
out="$PWD/001_MeterViewPro/tests/App.Tests/bin/Debug/net48"
rc=0
# libptymodem.so gives the stand-in meter's pseudo-terminal the serial line it lacks (stubs/MeterSim).
(cd "$out" && LD_PRELOAD="$out/libptymodem.so" timeout 1500 xvfb-run -a mono xunit.console.exe App.Tests.dll -noshadow -xml results.xml) || rc=$?
python3 - "$out/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find("assembly")
print(f"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
exit $rc
