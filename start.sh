#!/usr/bin/env bash
# Builds the program if needed and starts it with Mono (under Xvfb when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
exe=src/bin/Debug/NORLANIAdMAP110ClientForms.exe
if [ ! -f "$exe" ] || [ -n "$(find src lib stubs -newer "$exe" -type f -not -path '*/obj/*' -not -path '*/bin/*' -print -quit)" ]; then
  dotnet build src/NORLANIAdMAP110ClientForms.vbproj -nologo -v q
fi
cd "$(dirname "$exe")"
exe=$(basename "$exe")
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a mono "$exe" "$@"; else exec mono "$exe" "$@"; fi
