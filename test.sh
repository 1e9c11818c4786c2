#!/usr/bin/env bash
# Builds the program, the framework library with its stand-ins and the tests, then runs the tests under Mono (under Xvfb when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# After a native crash Mono ends at once instead of hanging in its crash reporter.
export MONO_DEBUG=no-gdb-backtrace
dotnet build tests/NORLANIAdMAP110ClientForms.Tests.vbproj -nologo -v q
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
out=tests/bin/Debug
rm -rf "$out/results"; mkdir -p "$out/results"
# Mono's drawing libraries (libgdiplus, Pango) are not thread-safe: the program builds forms on worker
# threads (command dialogs, the tree editor's report) while the main thread paints, which now and then
# ends a runner in a native crash or hang. Each test class runs in its own runner; a class whose runner
# crashed or hung, leaving no results, is run once more.
runclass() {
  local run=(timeout -k 30 300 mono "$runner" "$out/NORLANIAdMAP110ClientForms.Tests.dll" -noappdomain -parallel none -class "NORLANIA.dMAP110.Client.Forms.Tests.$1" -xml "$out/results/$1.xml")
  status=0
  if [ -z "${DISPLAY:-}" ]; then xvfb-run -a "${run[@]}" || status=$?; else "${run[@]}" || status=$?; fi
}
failed=0
for class in $(grep -l '<Fact\|<Theory' tests/*.vb | xargs sed -n 's/^Public \(NotInheritable \)\?Class \([A-Za-z0-9_]*\).*/\2/p'); do
  runclass "$class"
  if [ "$status" -gt 1 ]; then echo "test runner of $class ended with $status (crash or hang); running $class once more"; rm -f "$out/results/$class.xml"; runclass "$class"; fi
  [ "$status" -eq 0 ] || failed=1
  [ -f "$out/results/$class.xml" ] || echo "no results: runner ended with $status" > "$out/results/$class.xml"
done
python3 - "$out/results" <<'PY'
import sys, os, xml.etree.ElementTree as ET
p = f = s = 0
for name in sorted(os.listdir(sys.argv[1])):
    try:
        r = ET.parse(os.path.join(sys.argv[1], name)).getroot()
    except Exception:
        f += 1; continue
    for a in r.iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0) or 0); s += int(a.get("skipped", 0))
print(f"{p} passed, {f} failed" + (f", {s} skipped" if s else ""))
PY
exit $failed
