#!/bin/bash
# Builds every part (native stand-ins, 001-004, stand-ins, tests) and runs all tests.
set -e -o pipefail
cd "$(dirname "$0")"
for m in stubs/*/Makefile; do [ -f "$m" ] && make -s -C "$(dirname "$m")"; done
dotnet build SuperGraphics.slnx -c Release -nologo -v q -clp:ErrorsOnly
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
fail=0
top=$PWD
run() {
  (cd "$(dirname "$d")" && MONO_IOMAP=all LD_PRELOAD="$top/stubs/pty/libptyshim.so" xvfb-run -a mono "$runner" "$(basename "$d")" -noshadow -parallel none "$@") | tee -a /tmp/sg-tests.$$ || fail=1
}
# Each VB test class runs in a process of its own: Mono's WinForms does not stand many forms well.
for d in tests/*/bin/Release/net48/*.Tests.dll; do
  n=$(basename "$d" .dll)
  classes=$(grep -hoE "^Public Class \w+Tests" tests/$n/*.vb 2>/dev/null | awk '{print $3}' || true)
  if [ -z "$classes" ]; then run; else for c in $classes; do run -class "$n.$c"; done; fi
done
grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' /tmp/sg-tests.$$ | awk -F'[:,] *' '{t+=$2; f+=$4+$6} END {print t-f " passed, " f+0 " failed"}'
rm -f /tmp/sg-tests.$$
exit $fail
