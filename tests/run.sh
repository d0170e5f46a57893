#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono in a virtual X display.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/MapEditer.Tests -nologo -v q
out=tests/MapEditer.Tests/bin/Debug/net48
# The runner is started from the test folder: the program finds its files beside the entry exe.
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe* "$out/"
cp -n "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.runner.*.dll "$out/"
# Each run starts as a first start: no settings left by an earlier run.
rm -f "$out/results.xml" "$out/paper.ini" "$out/lng/prof.txt"
rc=0
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono "$out/xunit.console.exe" "$out/MapEditer.Tests.dll" -noappdomain -parallel none -xml "$out/results.xml" || rc=$?
python3 - "$out/results.xml" <<'PY' || true
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
print(f"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
exit $rc
