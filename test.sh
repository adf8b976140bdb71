#!/usr/bin/env bash
# Builds src/, stubs/ and tests/, runs the tests under Mono on a virtual display and ends with
# the line "N passed, N failed". Exits non-zero when the build or a test fails.
set -eu
cd "$(dirname "$0")"
dotnet build tests/SOPLogData.Tests.vbproj -nologo -v q
rc=0
xvfb-run -a mono tests/bin/Debug/net48/SOPLogData.Tests.exe --noheader --work=tests/bin || rc=$?
sed -n 's/.*<test-run [^>]* passed="\([0-9]*\)" failed="\([0-9]*\)".*/\1 passed, \2 failed/p' tests/bin/TestResult.xml
exit $rc
