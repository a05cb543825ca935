#!/bin/bash
# Builds the root solution and runs every test assembly with xunit.runner.console under Mono
# (under Xvfb, for the WinForms tests); an assembly that hangs is stopped after 20 minutes. Exits non-zero when the build or a test fails.
set -e
cd "$(dirname "$0")/.."
dotnet build All.slnx -c Release -v q -nologo
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: *//')
runner=$(ls "$packages"/xunit.runner.console/2.9.3/tools/net4*/xunit.console.exe | tail -1)
out=$(mktemp -d)
status=0
for dll in tests/*/bin/Release/net48/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  echo "== $name"
  # The results file decides; an assembly without one (crashed, hung) has failed.
  timeout 1200 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -noappdomain -xml "$out/$name.xml" \
    || echo "(runner for $name exited with $?)"
  [ -s "$out/$name.xml" ] || { echo "$name: no results"; status=1; }
done
python3 - "$out" <<'PY'
import glob, sys, xml.etree.ElementTree as ET
p = f = s = 0
for x in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(x).getroot().iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0)); s += int(a.get("skipped", 0))
print(f"{p} passed, {f} failed, {s} skipped")
sys.exit(1 if f else 0)
PY
exit $status
