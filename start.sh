#!/usr/bin/env bash
# Starts the document-server stand-in (127.0.0.1:3333, unless one already listens there) and the
# program under Mono, in Xvfb when there is no display. The working folder (CabinetInfo.xml,
# CSV.ini, mappings, logs) is run/ at the top of the checkout.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
[ -f "$here/CSVImportUtility/bin/Debug/net48/CSVImportUtility.exe" ] || bash "$here/build.sh"
export MONO_IOMAP=all LD_LIBRARY_PATH="$here/stubs/native/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}" PATH="$here/stubs/bin:$PATH"
server="$here/stubs/DocServer/bin/Debug/net48/DocServer.exe"
if [ -f "$server" ] && ! (exec 3<>/dev/tcp/127.0.0.1/3333) 2>/dev/null; then
  mono "$server" 3333 > "${TMPDIR:-/tmp}/docserver.log" 2>&1 &
  trap 'kill $! 2>/dev/null' EXIT
fi
mkdir -p "$here/run" && cd "$here/run"
xvfb=(); [ -n "${DISPLAY:-}" ] || xvfb=(xvfb-run -a -s "-screen 0 1280x1024x24")
"${xvfb[@]}" mono "$here/CSVImportUtility/bin/Debug/net48/CSVImportUtility.exe"
