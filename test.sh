#!/usr/bin/env bash
# Builds src/ and tests/, starts Xvfb and the stand-ins the tests need, runs the tests under Mono.
# The last line reads "N passed, N failed"; the exit code is non-zero when a test fails.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build tests/Dranelix.Tests.vbproj -v q -nologo || { echo "0 passed, 1 failed"; exit 1; }
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:97
  sleep 1
fi
[ -f stubs/oracle/start.sh ] && bash stubs/oracle/start.sh
[ -f stubs/env.sh ] && . stubs/env.sh
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
out=$(mktemp)
# into a file, not a pipe: a host stand-in that a test started may outlive the runner
timeout 1800 mono "$runner" tests/bin/Debug/net48/Dranelix.Tests.dll -noshadow -parallel none "$@" > "$out" 2>&1
cat "$out"
pkill -f "$PWD/stubs/bin/" 2>/dev/null
summary=$(grep -E "Total: [0-9]+" "$out" | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$summary")
failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$summary")
errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$summary")
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$summary")
rm -f "$out"
if [ -z "$summary" ]; then echo "0 passed, 1 failed"; exit 1; fi
failed=$((failed + errors))
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$failed" -eq 0 ]
