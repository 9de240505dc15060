#!/usr/bin/env bash
# Starts 清词丽句 here: builds if needed, starts the web and FTP stand-ins (stubs/services.sh), then runs the program
# from its output folder, under Xvfb when there is no display.
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
[ -f "$here/src/bin/Debug/net48/telvivik" ] || dotnet build "$here/src/telvivik.vbproj" -nologo -v q
source "$here/stubs/services.sh"
trap '[ ${#service_pids[@]} -gt 0 ] && kill "${service_pids[@]}" 2>/dev/null; true' EXIT
cd "$here/src/bin/Debug/net48"
# The Windows desktop is not here: its wallpaper setting is a value in Mono's own registry, pointing at a file of the run folder.
desk="$HOME/.mono/registry/CurrentUser/control panel/desktop"
mkdir -p "$desk"
[ -f "$desk/values.xml" ] || printf '<values>\n<value name="Wallpaper" type="string">%s/pic/desktop.bmp</value>\n</values>\n' "$PWD" > "$desk/values.xml"
if [ -n "${DISPLAY:-}" ]; then
  ./telvivik telvivik.exe
else
  xvfb-run -a -s "-screen 0 1280x1024x24" ./telvivik telvivik.exe
fi
