#!/usr/bin/env bash
# Builds every part (BradaRen.slnx) and runs every test project under Mono and Xvfb.
# Its last line counts the tests: "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=en_US.UTF-8
dotnet build BradaRen.slnx -c Release -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
bash stubs/printer.sh >/dev/null 2>&1 || true
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
rm -rf TestResults && mkdir -p TestResults
# One X server for the whole run; it picks a free display itself and does not reset between tests.
Xvfb -displayfd 3 -noreset -screen 0 1280x1024x24 3>TestResults/display 2>/dev/null &
xvfb=$!
for i in $(seq 100); do [ -s TestResults/display ] && break; sleep 0.1; done
export DISPLAY=:$(cat TestResults/display)
status=0
for dll in Tests/*/bin/Release/net48/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  # Mono can hang at the end of a run, while it unloads the tests' AppDomain (seen: 1 run in
  # about 40, spinning in the timer thread); such a run is stopped and made once more.
  for try in 1 2; do
    timeout 300 mono "$runner" "$dll" -noshadow -parallel none -xml "TestResults/$name.xml"; rc=$?
    [ $rc -ne 124 ] && break
  done
  [ $rc -eq 0 ] || status=1
done
kill $xvfb
python3 - <<'PY'
import glob, xml.etree.ElementTree as ET
p = 0
# A test project that wrote no result (it hung twice, or did not start) counts as one failure.
f = len(glob.glob('Tests/*/bin/Release/net48/*.Tests.dll')) - len(glob.glob('TestResults/*.xml'))
for x in glob.glob('TestResults/*.xml'):
    for a in ET.parse(x).getroot().iter('assembly'):
        p += int(a.get('passed', 0)); f += int(a.get('failed', 0)) + int(a.get('errors', 0))
print(f"{p} passed, {f} failed")
PY
exit $status
