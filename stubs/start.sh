#!/usr/bin/env bash
# Starts IndicatorViewer as a new user would, with the stand-ins of stubs/: builds everything,
# starts the stand-in server on 127.0.0.1:8765 (judging passed races by 2026-12-20) unless one
# answers there, seeds the viewer's database when it is new, and runs the viewer under Mono with
# http_proxy pointing at the server, the stand-in browser (URLs logged in $BROWSER_LOG, default
# stubs/browser.log) and a display (Xvfb when $DISPLAY is unset).
set -eu
root=$(cd "$(dirname "$0")/.." && pwd)
cd "$root"
dotnet build IndicatorViewer.slnx -nologo -v q
out="$root/001_IndicatorViewer/src/bin/Debug/net48"
if ! (exec 3<>/dev/tcp/127.0.0.1/8765) 2>/dev/null; then
    python3 stubs/server.py --port 8765 --today 20261220 &
    trap "kill $!" EXIT
    sleep 1
fi
python3 stubs/seed_viewer.py "$out/IndicatorViewer.db"
export http_proxy=http://127.0.0.1:8765 STUB_BROWSER="$root/stubs/native/browser.sh"
export BROWSER_LOG="${BROWSER_LOG:-$root/stubs/browser.log}"
viewer=(env LD_PRELOAD="$out/libbrowser.so" mono "$out/IndicatorViewer.exe")
if [ -n "${DISPLAY:-}" ]; then "${viewer[@]}"; else xvfb-run -a "${viewer[@]}"; fi
