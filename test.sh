#!/usr/bin/env bash
# Builds the add-in, its stand-ins and the tests, and runs the tests under Mono on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build -nologo -v q tests/Tests.vbproj
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48" -name xunit.console.exe)
status=0
xvfb-run -a env MONO_IOMAP=all mono "$runner" tests/bin/Debug/net48/sydaNor.Tests.dll -noshadow -noappdomain 2>&1 | grep -v "^CRM stand-in" | tee test.log || status=$?
# The summary in the plain form: N passed, N failed.
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' test.log | while read -r total errors failed skipped; do
  echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
done
rm -f test.log
exit $status
