#!/bin/bash
# The project's one test command: builds the solution, starts MariaDB (schema + seed) and a copy of the site
# with the test page (start.sh --test), runs the VB tests under Mono, stops what it started and prints
# "N passed, N failed".
set -u
cd "$(dirname "$0")"
mkdir -p .run
dotnet build samm.slnx -v q -nologo -clp:ErrorsOnly || { echo "build failed"; exit 1; }
trap 'bash start.sh stop >/dev/null 2>&1' EXIT
SAMM_NO_BUILD=1 bash start.sh --test || { echo "site start failed"; exit 1; }
XUNIT=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
rm -f .run/results.xml
MONO_IOMAP=all mono "$XUNIT" tests/bin/tests.dll -noshadow -parallel none -xml .run/results.xml
rc=$?
if [ $rc -ge 128 ]; then   # Mono 6.8 now and then dies of a native SIGSEGV: one more run
  echo "mono crashed (exit $rc); running the tests again"
  MONO_IOMAP=all mono "$XUNIT" tests/bin/tests.dll -noshadow -parallel none -xml .run/results.xml
  rc=$?
fi
passed=$(grep -o '<assembly [^>]*' .run/results.xml | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*')
failed=$(grep -o '<assembly [^>]*' .run/results.xml | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')
echo "${passed:-0} passed, ${failed:-0} failed"
exit $rc
