#!/bin/bash
# Builds every project, starts the SQL Server stand-in with the schema and the tests' script, and
# runs the tests under Mono on a display (Xvfb when none is set). Prints "N passed, N failed".
set -e
cd "$(dirname "$0")"
PORT=14331
for projekt in stubs/SqlServer Beispiel tests/ThemaPerson.Tests; do
    dotnet build "$projekt" -nologo -v q
done
. stubs/SqlServer/starten.sh $PORT src/DB/ThemenManagement.sql tests/ThemaPerson.Tests/Fehlercode.sql
RUNNER=$(ls ~/.nuget/packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe)
ANZEIGE=""
[ -z "$DISPLAY" ] && ANZEIGE="xvfb-run -a"
set +e
$ANZEIGE mono "$RUNNER" tests/ThemaPerson.Tests/bin/Debug/net48/ThemaPerson.Tests.dll --noresult | tee test.log
STATUS=${PIPESTATUS[0]}
grep -m1 "Test Count:" test.log | sed -E 's/.*Passed: ([0-9]+), Failed: ([0-9]+).*/\1 passed, \2 failed/'
exit $STATUS
