#!/usr/bin/env bash
# Builds everything and runs every test under Mono with Xvfb, with the stand-ins of stubs/: the
# stand-in server on 127.0.0.1:8765 (also the HTTP proxy for jra.jp and prc.jp) and the browser.
# Ends with the line "N passed, N failed"; exits non-zero when a test fails or none ran.
set -u
cd "$(dirname "$0")"
root=$(pwd)
dotnet build IndicatorViewer.slnx -nologo -v q || exit 1

work=$(mktemp -d)
python3 stubs/server.py --port 8765 --today 20261220 --db "$work/yosod.db" > "$work/server.log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null; rm -rf "$work"' EXIT
for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/8765) 2>/dev/null && break; sleep 0.2; done

export http_proxy=http://127.0.0.1:8765 STUB_BROWSER="$root/stubs/native/browser.sh" BROWSER_LOG="$work/browser.log"
preload="$root/001_IndicatorViewer/tests/bin/Debug/net48/libbrowser.so"
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
total=0 failed=0
for dll in 002_SpreadControl/tests/bin/Debug/net48/SpreadControl.Tests.dll \
           001_IndicatorViewer/tests/bin/Debug/net48/IndicatorViewer.Tests.dll; do
    xvfb-run -a -s "-screen 0 1280x1024x24" env LD_PRELOAD="$preload" \
        mono "$runner" "$dll" -noshadow 2>&1 | tee "$work/out"
    summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' "$work/out" | tail -1)
    [ -n "$summary" ] || summary="Total: 0, Errors: 1, Failed: 0"
    set -- $(echo "$summary" | tr -dc '0-9 ')
    total=$((total + $1)); failed=$((failed + $2 + $3))
done
echo "$((total - failed)) passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$total" -gt 0 ]
