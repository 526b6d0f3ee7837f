#!/usr/bin/env bash
# Installs what is missing, builds both parts and the tests, and runs the tests under Xvfb with
# HOME in a temporary folder. The program folder of a run is a temporary copy of the test output.
set -euo pipefail
cd "$(dirname "$0")/.."

need=()
for pkg in mono-devel libmono-system-windows-forms4.0-cil libgdiplus xvfb xauth fonts-dejavu-core fonts-ipafont-gothic; do
  dpkg -s "$pkg" >/dev/null 2>&1 || need+=("$pkg")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi

dotnet build tests/Tests.vbproj -nologo -v q

work=$(mktemp -d)
trap 'rm -rf "$work"' EXIT
cp -r tests/bin/Debug/net48 "$work/app"
mkdir -p "$work/home"
cd "$work/app"
HOME="$work/home" MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono xunit.console.exe Tests.dll -noappdomain -parallel none -xml "$work/results.xml" "$@"
python3 - "$work/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find("assembly")
print(f"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
