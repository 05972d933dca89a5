#!/usr/bin/env bash
# Builds, starts the API (run.sh) in the background, runs the xunit tests against it, stops it.
set -euo pipefail
cd "$(dirname "$0")"
export RALMEVAN_PORT=${RALMEVAN_PORT:-8080}
export RALMEVAN_URL=http://127.0.0.1:$RALMEVAN_PORT/
bash run.sh > api.log 2>&1 &
api=$!
trap 'kill $api 2>/dev/null || true' EXIT
for i in $(seq 1 300); do
  curl -s -o /dev/null "$RALMEVAN_URL" && break
  kill -0 $api 2>/dev/null || { cat api.log; exit 1; }
  sleep 1
done
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
rc=0
MONO_IOMAP=all mono "$runner" tests/RalmeVan.Tests/bin/Debug/net48/RalmeVan.Tests.dll -parallel none -xml test-results.xml "$@" || rc=$?
python3 - <<'PY'
import xml.etree.ElementTree as ET
a = ET.parse('test-results.xml').getroot().find('assembly')
print(f"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
exit $rc
