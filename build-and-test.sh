#!/bin/bash
# Builds the solution and runs every test project under Mono (and Xvfb for the WinForms code).
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# The tests run under one X server: re-enter under xvfb-run once the build is done.
if [ -z "${BT_UNDER_XVFB:-}" ]; then
  dotnet build lorlefen.slnx -c Debug -nologo -v q -clp:ErrorsOnly || exit 1
  BT_UNDER_XVFB=1 exec xvfb-run -a -s "-screen 0 1280x1024x24" "$0"
fi
RUNNER="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
out=$(mktemp -d)
status=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  [ -f "$dll" ] || continue
  name=$(basename "$dll" .dll)
  (cd "$(dirname "$dll")" && timeout 1200 mono "$RUNNER" "$(basename "$dll")" -noshadow -parallel none -xml "$out/$name.xml") || status=1
done
python3 - "$out" <<'PY'
import sys, glob, xml.etree.ElementTree as ET
p = f = 0
for x in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(x).getroot().iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0) or 0)
print(f"{p} passed, {f} failed")
PY
exit $status
