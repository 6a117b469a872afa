#!/usr/bin/env bash
# The test command: installs what is missing (mono-devel, xvfb, postgresql), starts PostgreSQL,
# loads the schema into the test database, builds AP213 with its tests and runs them.
set -uo pipefail
cd "$(dirname "$0")/.."
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || [ ! -x /usr/lib/postgresql/15/bin/postgres ]; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq && apt-get install -y -qq mono-devel xvfb xauth postgresql >/dev/null || exit 1
fi
# A server killed with its machine leaves its socket lock behind; while the cluster is down it is stale.
pg_ctlcluster 15 main status >/dev/null 2>&1 || rm -f /var/run/postgresql/.s.PGSQL.5432.lock
pg_ctlcluster 15 main start 2>/dev/null
bash db/setup.sh ap213_test >/dev/null || exit 1
dotnet build tests/AP213.Tests.vbproj -nologo -v q || exit 1
cd tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe AP213.Tests.dll -noshadow 2>&1 | tee /tmp/ap213-tests.log
status=${PIPESTATUS[0]}
# The runner's summary again as the plain closing line "N passed, N failed".
summary=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' /tmp/ap213-tests.log | tail -1)
[ -n "$summary" ] || exit 1
read -r total errors failed skipped <<<"$(echo "$summary" | tr -dc '0-9 ,' | tr ',' ' ')"
echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
exit "$status"
