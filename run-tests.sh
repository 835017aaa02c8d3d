#!/usr/bin/env bash
# Builds NEOcontrol.slnx and runs every test assembly (folders named tests) under Mono with the
# xunit console runner, on the display in DISPLAY or a private Xvfb. Ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
dotnet build NEOcontrol.slnx -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed (build)"; exit 1; }
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :77 -screen 0 1600x1000x24 -nolisten tcp >/dev/null 2>&1 &
  xvfb=$!
  trap 'kill $xvfb 2>/dev/null' EXIT
  export DISPLAY=:77
  sleep 1
fi
mkdir -p TestResults
rm -f TestResults/*.xml
passed=0; failed=0; rc=0
for dll in $(find . -path '*/tests/bin/Debug/net48/*.Tests.dll' | sort); do
  name=$(basename "$dll" .dll)
  # A hung assembly is stopped after 20 minutes and counts as failed.
  timeout 1200 mono "$runner" "$dll" -noshadow -parallel none -xml "TestResults/$name.xml" || rc=1
  if [ -f "TestResults/$name.xml" ]; then
    p=$(grep -o '<assembly [^>]*' "TestResults/$name.xml" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*')
    f=$(grep -o '<assembly [^>]*' "TestResults/$name.xml" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')
    e=$(grep -o '<assembly [^>]*' "TestResults/$name.xml" | grep -o ' errors="[0-9]*"' | grep -o '[0-9]*')
    passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0} + ${e:-0}))
  else
    failed=$((failed + 1)); rc=1
  fi
done
[ "$failed" -eq 0 ] || rc=1
echo "$passed passed, $failed failed"
exit $rc
