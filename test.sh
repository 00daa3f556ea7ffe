#!/bin/bash
# Builds the suite and runs its tests under Mono on a virtual display; prints "N passed, N failed".
set -e
cd "$(dirname "$0")"
missing=""
for p in mono-devel xvfb xauth gcc; do
    dpkg -s $p >/dev/null 2>&1 || missing="$missing $p"
done
if [ -n "$missing" ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
dotnet build suite.sln -nologo -v q
export MONO_IOMAP=all
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" bin/Tests.exe -noshadow "$@" | tee /tmp/suite-tests.log
set -e
line=$(grep -E "Total: [0-9]+" /tmp/suite-tests.log | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$line")
bad=$(sed -E 's/.*Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1+\2/' <<<"$line")
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$line")
failed=$(( ${bad:-1} ))
passed=$(( ${total:-0} - failed - ${skipped:-0} ))
echo "$passed passed, $failed failed"
[ -n "$line" ] && [ "$failed" -eq 0 ]
