#!/usr/bin/env bash
# Builds every project of Programme.slnx and runs every test project under Mono and Xvfb.
# Ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
export LANG=de_DE.UTF-8 MONO_IOMAP=all
dotnet build Programme.slnx -v q -nologo || exit 1
runner=$(ls ${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
total=0; failed=0; skipped=0; rc=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  out=$(cd "$(dirname "$dll")" && timeout 1500 xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono "$runner" "$(basename "$dll")" -parallel none -noshadow 2>&1)
  [ $? -eq 0 ] || rc=1
  echo "$out"
  line=$(echo "$out" | grep -E 'Total: [0-9]+' | tail -1)
  t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  e=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  s=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  [ -n "$line" ] || { e=1; t=0; f=0; s=0; rc=1; }
  total=$((total + t)); failed=$((failed + f + e)); skipped=$((skipped + s))
done
echo "$((total - failed - skipped)) passed, $failed failed, $skipped skipped"
exit $rc
