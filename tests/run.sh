#!/usr/bin/env bash
# Builds the whole solution, then runs every test assembly under Mono and Xvfb.
# Ends with the line "N passed, N failed"; exits non-zero when the build or a test fails.
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build WelvoMex.sln -nologo -v:q -clp:NoSummary || { echo "build failed"; exit 1; }
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
rm -rf artifacts/test-results && mkdir -p artifacts/test-results
projects=$(ls tests/*/*.csproj tests/*/*.vbproj 2>/dev/null)
for p in $projects; do
  t=$(basename "${p%.*}")
  timeout 1200 xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono "$runner" "artifacts/bin/$t/debug/$t.dll" -noappdomain -nologo \
    -xml "artifacts/test-results/$t.xml" || true
done
python3 - $(echo $projects | wc -w) <<'PY'
import glob, sys, xml.etree.ElementTree as ET
passed = failed = skipped = 0
files = glob.glob('artifacts/test-results/*.xml')
for f in files:
    for a in ET.parse(f).getroot().iter('assembly'):
        passed += int(a.get('passed', 0)); failed += int(a.get('failed', 0)) + int(a.get('errors', 0))
        skipped += int(a.get('skipped', 0))
expected = int(sys.argv[1])
if len(files) < expected:
    failed += expected - len(files)
print(f'{passed} passed, {failed} failed, {skipped} skipped')
sys.exit(1 if failed or not passed else 0)
PY
