#!/usr/bin/env bash
# Starts 清词丽句 here: builds if needed, starts the web and FTP stand-ins (stubs/services.sh), then runs the program
# from its output folder, under Xvfb when there is no display.
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
[ -f "$here/src/bin/Debug/net48/telvivik" ] || dotnet build "$here/src/telvivik.vbproj" -nologo -v q
source "$here/stubs/services.sh"
trap '[ ${#service_pids[@]} -gt 0 ] && kill "${service_pids[@]}" 2>/dev/null; true' EXIT
cd "$here/src/bin/Debug/net48"
if [ -n "${DISPLAY:-}" ]; then
  ./telvivik telvivik.exe
else
  xvfb-run -a -s "-screen 0 1280x1024x24" ./telvivik telvivik.exe
fi
