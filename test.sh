#!/bin/bash
# The project's one test command: builds the solution, starts MariaDB (schema + seed) and a copy of the site
# with the test page, runs the VB tests under Mono, stops what it started and prints "N passed, N failed".
set -u
cd "$(dirname "$0")"
ROOT=$(pwd)
mkdir -p .run
dotnet build samm.slnx -v q -nologo -clp:ErrorsOnly || { echo "build failed"; exit 1; }
cleanup() {
  [ -f start.sh ] && bash start.sh stop >/dev/null 2>&1
  [ -f stubs/sqlserver/mariadb.sh ] && bash stubs/sqlserver/mariadb.sh stop >/dev/null 2>&1
}
trap cleanup EXIT
if [ -f stubs/sqlserver/mariadb.sh ]; then bash stubs/sqlserver/mariadb.sh start || { echo "database start failed"; exit 1; }; fi
if [ -f start.sh ]; then
  rm -rf .run/site && cp -r 002_website/src .run/site && cp tests/site/*.aspx .run/site/ 2>/dev/null
  bash start.sh --site .run/site || { echo "site start failed"; exit 1; }
fi
XUNIT=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
MONO_IOMAP=all mono "$XUNIT" tests/bin/tests.dll -noshadow -xml .run/results.xml
rc=$?
passed=$(grep -o '<assembly [^>]*' .run/results.xml | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*')
failed=$(grep -o '<assembly [^>]*' .run/results.xml | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')
echo "${passed:-0} passed, ${failed:-0} failed"
exit $rc
