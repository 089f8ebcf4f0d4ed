#!/usr/bin/env bash
# Builds every part (Suite.slnx) and runs all tests under Mono, with Xvfb as the display.
# The last line is "N passed, N failed"; the exit code is 1 if a test or the build failed.
cd "$(dirname "$0")"
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" bash "$0" "$@"; fi
export MONO_IOMAP=all LANG=C.UTF-8 LC_ALL=C.UTF-8 LD_LIBRARY_PATH="$PWD/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export MONO_PATH="$PWD/disk/san/prof${MONO_PATH:+:$MONO_PATH}"
mkdir -p bin
gcc -shared -fPIC -o bin/libalmaz3.so stubs/almaz3/almaz3.c || exit 1
gcc -shared -fPIC -o bin/libole32.so stubs/almaz3/ole32.c || exit 1
dotnet build Suite.slnx -nologo -v quiet -clp:ErrorsOnly || exit 1
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
rm -rf bin/*.results.xml bin/home
# The tests keep their settings (Mono's registry, under HOME) apart from the user's.
mkdir -p bin/home
for t in bin/*.Tests.dll; do
  HOME="$PWD/bin/home" timeout 600 mono "$runner" "$t" -noappdomain -parallel none -xml "${t%.dll}.results.xml"
done
python3 - <<'PY'
import glob, os, sys, xml.etree.ElementTree as ET
passed = failed = 0
for t in glob.glob("bin/*.Tests.dll"):
    if not os.path.exists(t[:-4] + ".results.xml"):
        print(f"{t}: no results (the run hung or crashed)"); failed += 1
for f in glob.glob("bin/*.results.xml"):
    for a in ET.parse(f).getroot().iter("assembly"):
        passed += int(a.get("passed", 0)); failed += int(a.get("failed", 0)) + int(a.get("errors", 0))
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed else 0)
PY
