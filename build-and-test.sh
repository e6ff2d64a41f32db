#!/usr/bin/env bash
# Builds every part, stand-in and test project, then runs all xunit tests on Mono.
# Tests run one at a time: Windows Forms and GDI+ on Mono are not made for several threads.
# Prints the totals as one line "N passed, N failed" and exits non-zero when a test fails.
set -euo pipefail
cd "$(dirname "$0")"
# Windows Forms tests need an X display: without one, run again under Xvfb.
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a "$0" "$@"; fi
export MONO_IOMAP=all
dotnet build RENLEZA.slnx -c Release -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
tests=$(find . -path '*/bin/Release/net48/*.Tests.dll' -not -path '*/obj/*' | sort)
results=$(mktemp -d)
status=0
for dll in $tests; do
  name=$(basename "$dll" .dll)
  mono "$runner" "$dll" -noshadow -parallel none -xml "$results/$name.xml" || status=1
done
python3 - "$results" <<'PY'
import glob, sys, xml.etree.ElementTree as ET
passed = failed = skipped = 0
for f in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(f).getroot().iter("assembly"):
        passed += int(a.get("passed", 0)); failed += int(a.get("failed", 0)) + int(a.get("errors", 0))
        skipped += int(a.get("skipped", 0))
print(f"{passed} passed, {failed} failed" + (f", {skipped} skipped" if skipped else ""))
PY
exit $status
