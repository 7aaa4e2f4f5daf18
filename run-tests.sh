#!/usr/bin/env bash
# Installs what SK5106 needs on a new Debian machine, starts PostgreSQL, loads the databases,
# builds the program and its tests, and runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive
pkgs="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil
      libmono-i18n-cjk4.0-cil libmono-system-xml-linq4.0-cil libgdiplus xvfb fonts-ipafont-gothic postgresql"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
  apt-get update -qq
  apt-get install -y -qq $pkgs >/dev/null
fi
pg_ctlcluster 15 main start 2>/dev/null || pg_ctlcluster 15 main status >/dev/null
bash stubs/db/setup.sh
dotnet build tests/SK5106.Tests.vbproj -nologo -v q
display=:${SK5106_DISPLAY:-97}
Xvfb "$display" -screen 0 1280x1024x24 >/dev/null 2>&1 &
xvfb=$!
trap 'kill $xvfb 2>/dev/null || true' EXIT
sleep 1
cd tests/bin/Debug/net48
rc=0
DISPLAY=$display MONO_IOMAP=all mono xunit.console.exe SK5106.Tests.dll -noappdomain -parallel none -xml results.xml || rc=$?
python3 - <<'PY'
import xml.etree.ElementTree as ET
a = ET.parse('results.xml').getroot().find('assembly')
print(f"tests: {a.get('passed')} passed, {int(a.get('failed')) + int(a.get('errors'))} failed, {a.get('skipped')} skipped")
PY
exit $rc
