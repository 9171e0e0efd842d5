#!/usr/bin/env bash
# Installs what the machine lacks, builds the whole suite, and with "test" runs every test.
# Usage: bash build.sh [test]
set -euo pipefail
cd "$(dirname "$0")"
pkgs="mono-complete xvfb xauth libgdiplus poppler-utils fonts-wqy-zenhei"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $pkgs >/dev/null
fi
dotnet build Suite.slnx -nologo -v q
[ "${1:-}" = test ] || exit 0
export MONO_IOMAP=all
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
rm -f TestResults.xml
set +e
xvfb-run -a mono "$runner" $(for t in tests/*/; do n=$(basename $t); echo $t/bin/Debug/net48/$n.dll; done) -xml TestResults.xml -noshadow
rc=$?
set -e
# The closing line: the runner's totals over every test assembly.
python3 - <<'PY'
import xml.etree.ElementTree as ET
a = ET.parse("TestResults.xml").getroot().findall("assembly")
p = sum(int(x.get("passed")) for x in a); f = sum(int(x.get("failed")) + int(x.get("errors", 0)) for x in a)
print(f"{p} passed, {f} failed")
PY
exit $rc
