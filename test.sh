#!/usr/bin/env bash
# Builds the program, the framework library with its stand-ins and the tests, then runs the tests under Mono (under Xvfb when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build tests/NORLANIAdMAP110ClientForms.Tests.vbproj -nologo -v q
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
out=tests/bin/Debug
rm -f "$out/results.xml"
run=(timeout -k 30 900 mono "$runner" "$out/NORLANIAdMAP110ClientForms.Tests.dll" -noappdomain -parallel none -xml "$out/results.xml")
runtests() { status=0; if [ -z "${DISPLAY:-}" ]; then xvfb-run -a "${run[@]}" || status=$?; else "${run[@]}" || status=$?; fi; }
runtests
# Mono's drawing libraries (libgdiplus, Pango) are not thread-safe: the program builds forms on worker
# threads (command dialogs, the tree editor's report) while the main thread paints, which now and then
# ends the runner in a native crash or hang. Such a run, with no test results, is run once more.
if [ "$status" -gt 1 ]; then echo "test runner ended with $status (crash or hang); running the tests once more"; rm -f "$out/results.xml"; runtests; fi
python3 - "$out/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
try:
    r = ET.parse(sys.argv[1]).getroot()
except Exception:
    print("0 passed, 1 failed"); sys.exit(0)
p = f = s = 0
for a in r.iter("assembly"):
    p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0) or 0); s += int(a.get("skipped", 0))
print(f"{p} passed, {f} failed" + (f", {s} skipped" if s else ""))
PY
exit $status
