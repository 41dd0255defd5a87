#!/usr/bin/env bash
# Builds everything, then runs the xunit tests under Mono (in Xvfb when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
bash build.sh
here=$(pwd)
export MONO_IOMAP=all LD_LIBRARY_PATH="$here/stubs/native/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}" PATH="$here/stubs/bin:$PATH"
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
xvfb=(); [ -n "${DISPLAY:-}" ] || xvfb=(xvfb-run -a -s "-screen 0 1280x1024x24")
set +e
"${xvfb[@]}" mono "$runner" tests/CSVImportUtility.Tests/bin/Debug/net48/CSVImportUtility.Tests.dll -noshadow -parallel none -xml /tmp/csvimport-tests.xml
rc=$?
set -e
python3 - <<'PY'
import xml.etree.ElementTree as ET
a = ET.parse('/tmp/csvimport-tests.xml').getroot().find('assembly')
print(f"{int(a.get('passed'))} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed, {int(a.get('skipped'))} skipped")
PY
exit $rc
