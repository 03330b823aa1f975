#!/usr/bin/env bash
# Builds the library, the programs, the sensor stand-in and the tests, then runs the tests under
# Mono (Xvfb for the windows, socat for the serial link). Prints "N passed, N failed".
set -uo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
cd "$root"
for p in tests/M3.Tests/M3.Tests.vbproj 001_M3/production/M3-Production.vbproj 001_M3/cetest/M3-CeTest.vbproj stubs/M3SensorSim/M3SensorSim.vbproj; do
  dotnet build "$p" -nologo -v q -clp:ErrorsOnly || exit 1
done
export MONO_CONFIG=$root/stubs/mono-config
if [ -z "${DISPLAY:-}" ]; then
  coproc XV { exec Xvfb -displayfd 1 -screen 0 1600x1000x24 2>/dev/null; }   # a free display number
  read -r -t 30 display <&"${XV[0]}" || { echo "Xvfb did not start"; exit 1; }
  xvfb=$XV_PID; export DISPLAY=:$display
fi
work=$(mktemp -d)      # the tests' working folder (stands in for C:\M3 and the file server)
runner=$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
(cd "$work" && mono "$runner" "$root/tests/M3.Tests/bin/Debug/net48/M3.Tests.dll" -parallel none -noshadow) | tee "$work/xunit.out"
rc=${PIPESTATUS[0]}
[ -n "${xvfb:-}" ] && kill "$xvfb"
total=$(grep -oE 'Total: [0-9]+' "$work/xunit.out" | tail -1 | grep -oE '[0-9]+')
failed=$(grep -oE 'Failed: [0-9]+' "$work/xunit.out" | tail -1 | grep -oE '[0-9]+')
echo "$(( ${total:-0} - ${failed:-0} )) passed, ${failed:-0} failed"
[ "$rc" = 0 ] && [ "${total:-0}" -gt 0 ]
