#!/bin/bash
# Builds both programs, the stand-ins and the tests, then runs all tests under Mono and Xvfb.
# Prints "N passed, N failed" and fails when a test failed.
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build Welvotix.sln -c Debug -nologo -v q || exit 1
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# Tests keep their settings, events and logs in a home of their own.
export HOME="$(mktemp -d)" MONO_IOMAP=all
log="$(mktemp)"
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" tests/Welvotix.Tests/bin/Debug/net48/Welvotix.Tests.dll -noappdomain -parallel none 2>&1 | tee "$log"
summary="$(grep -E 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+' "$log" | tail -1)"
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$summary"); errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$summary")
failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$summary"); skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$summary")
if [ -z "$summary" ]; then echo "0 passed, 1 failed"; exit 1; fi
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$failed" -eq 0 ] && [ "$errors" -eq 0 ]
