#!/usr/bin/env bash
# Builds every project of the solution, runs the package step, starts the printer and service stand-ins
# (as root) and runs all tests (xunit console runner under Mono and Xvfb); stops the service stand-in it
# started. Prints the runner's counts as a last line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
export PATH="$PWD/stubs/Shell:$PATH" # stubs/Shell/xdg-open records the addresses and mail links opened
dotnet build GatewaySolver.sln -c Release -nologo -v q || exit 1
./package.sh || exit 1
# The printer stand-in: CUPS with Debian's cups-pdf printer "PDF" (prints land in ~/PDF).
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd
for _ in $(seq 60); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
if ! { [ -f /tmp/service-standin/pid ] && kill -0 "$(cat /tmp/service-standin/pid)" 2>/dev/null; }; then
  stubs/start || exit 1
  trap 'stubs/stop >/dev/null 2>&1' EXIT
fi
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
