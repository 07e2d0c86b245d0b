#!/bin/bash
# Builds the program and runs its tests under Mono with an Xvfb display; ends with "N passed, N failed".
cd "$(dirname "$0")/.."
export DISPLAY=:97
if ! pgrep -f "Xvfb :97" >/dev/null; then
    Xvfb :97 -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
    sleep 2
fi
# A test left waiting on a window fails the run instead of hanging it.
timeout 1800 dotnet test tests/MacroMix.Tests 2>&1 | tee /tmp/macromix-test.log
rc=${PIPESTATUS[0]}
riga=$(grep -E "^(Passed|Failed)!|Failed: +[0-9]+, Passed: +[0-9]+" /tmp/macromix-test.log | tail -1)
passati=$(echo "$riga" | sed -nE 's/.*Passed: +([0-9]+).*/\1/p')
falliti=$(echo "$riga" | sed -nE 's/.*Failed: +([0-9]+).*/\1/p')
echo "${passati:-0} passed, ${falliti:-0} failed"
[ "$rc" -eq 0 ] && [ -n "$riga" ] && [ "${falliti:-1}" -eq 0 ]
