#!/usr/bin/env bash
# Builds the program, the stand-ins in stubs/ and the tests, then runs the tests under Mono and Xvfb.
# Prints "N passed, N failed" last; exits non-zero when a build or a test fails or no test ran.
set -uo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
out="$top/tests/bin/run"
for p in "$top"/stubs/*/*.vbproj "$top/tests/DeskTopHarmonyTests.vbproj"; do
  [ -f "$p" ] || continue
  dotnet build "$p" -nologo -v q -o "$out" || { echo "build failed: $p"; exit 1; }
done
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export HOME=$(mktemp -d) MONO_IOMAP=all
rm -f "$out/result.xml"
# Mono's WinForms may throw in a finalizer after the run, which spoils the runner's exit code:
# the result file decides. A message box left open would wait for ever: the timeout ends the run.
timeout 1800 xvfb-run -a -s "-screen 0 1600x1000x24" mono "$runner" "$out/DeskTopHarmonyTests.dll" -noshadow -noappdomain -xml "$out/result.xml" "$@"
python3 - "$out/result.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
try:
    r = ET.parse(sys.argv[1]).getroot()
    passed = sum(int(a.get('passed', 0)) for a in r.iter('assembly'))
    failed = sum(int(a.get('failed', 0)) + int(a.get('errors', 0)) for a in r.iter('assembly'))
except Exception:
    passed, failed = 0, 1
print(f"{passed} passed, {failed} failed")
sys.exit(0 if passed > 0 and failed == 0 else 1)
PY
