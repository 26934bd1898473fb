#!/usr/bin/env bash
# Builds every project of the solution and runs all tests (xunit console runner under Mono and Xvfb).
# Prints the runner's counts as a last line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
export PATH="$PWD/stubs/Shell:$PATH" # stubs/Shell/xdg-open records the addresses and mail links opened
dotnet build GatewaySolver.sln -c Release -nologo -v q || exit 1
out=tests/GatewaySolver.Tests/bin/Release/net48
log=$(mktemp)
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$out/xunit.console.exe" "$out/GatewaySolver.Tests.dll" -noshadow -parallel none "$@" 2>&1 | tee "$log"
summary=$(grep -E "Total: [0-9]+" "$log" | tail -1)
rm -f "$log"
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$summary"); failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$summary")
errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$summary"); skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$summary")
[ -n "$summary" ] || { echo "0 passed, 1 failed"; exit 1; }
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$((failed + errors))" -eq 0 ] && [ "$total" -gt 0 ]
