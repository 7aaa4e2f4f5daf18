#!/usr/bin/env bash
# Starts SK5106 on the sample data under Xvfb (display :99, or $DISPLAY when one is set).
set -euo pipefail
cd "$(dirname "$0")"
pg_ctlcluster 15 main start 2>/dev/null || true
PGPASSWORD=sk5106 psql -h localhost -U sk5106 -d sk5106 -c "" >/dev/null 2>&1 || bash stubs/db/setup.sh
dotnet build src/SK5106.vbproj -nologo -v q >/dev/null
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
fi
cd src/bin/Debug/net48
MONO_IOMAP=all exec mono SK5106.exe "$@"
