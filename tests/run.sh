#!/usr/bin/env bash
# Installs what this machine lacks, builds the program, its stand-ins and its tests, and runs
# the tests under Mono with a virtual display. Ends with "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")/.."
need=""
command -v mono >/dev/null || need="$need mono-complete"
command -v xvfb-run >/dev/null || need="$need xvfb xauth"
command -v lpstat >/dev/null || need="$need cups printer-driver-cups-pdf"
if [ -n "$need" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi
# Printing under Mono needs an installed printer: CUPS's PDF printer stands in for the device.
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 40); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E 2>/dev/null
lpadmin -d PDF
export MONO_IOMAP=all
dotnet build tests/LtBOD.Tests/LtBOD.Tests.vbproj -c Release -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
out=$(mktemp)
set +e
timeout 1200 xvfb-run -a mono "$runner" tests/LtBOD.Tests/bin/Release/net48/LtBOD.Tests.dll -noappdomain -parallel none 2>&1 | tee "$out"
rc=${PIPESTATUS[0]}
set -e
total=$(grep -oP 'Total: \K[0-9]+' "$out" | tail -1)
failed=$(( $(grep -oP 'Failed: \K[0-9]+' "$out" | tail -1) + $(grep -oP 'Errors: \K[0-9]+' "$out" | tail -1) ))
echo "$(( ${total:-0} - ${failed:-0} - $(grep -oP 'Skipped: \K[0-9]+' "$out" | tail -1) )) passed, ${failed:-0} failed"
exit $rc
