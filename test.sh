#!/usr/bin/env bash
# Builds the program, the stand-ins in stubs/ and the tests, then runs the tests one at a time
# under Xvfb with Mono.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/SellaVio.Tests/SellaVio.Tests.vbproj
for dir in src/bin/Debug/net48 tests/SellaVio.Tests/bin/Debug/net48; do
  gcc -shared -fPIC -O2 -Wall -o "$dir/libEDSDK.so" stubs/EDSDK/edsdk.c -lpthread
done
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
results=tests/SellaVio.Tests/bin/TestResults.xml
status=0
rm -f "$results"
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" \
  tests/SellaVio.Tests/bin/Debug/net48/SellaVio.Tests.dll -parallel none -noshadow -xml "$results" "$@" || status=$?
if [ -f "$results" ]; then
  passed=$(grep -o 'passed="[0-9]*"' "$results" | head -1 | tr -dc 0-9)
  failed=$(grep -o 'failed="[0-9]*"' "$results" | head -1 | tr -dc 0-9)
  echo "$passed passed, $failed failed"
fi
exit $status
