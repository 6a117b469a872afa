#!/usr/bin/env bash
# Starts AP213: PostgreSQL, the database when it is missing (db/setup.sh), the build, then the
# program under Mono (under xvfb-run when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
# A server killed with its machine leaves its socket lock behind; while the cluster is down it is stale.
pg_ctlcluster 15 main status >/dev/null 2>&1 || rm -f /var/run/postgresql/.s.PGSQL.5432.lock
pg_ctlcluster 15 main start 2>/dev/null || true
PGPASSWORD=ap213 psql -h localhost -U ap213 -d ap213 -qtAc 'SELECT 1 FROM shift LIMIT 1' >/dev/null 2>&1 || bash db/setup.sh ap213
dotnet build src/AP213.vbproj -nologo -v q
cd src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then
  MONO_IOMAP=all exec mono AP213.exe
else
  MONO_IOMAP=all exec xvfb-run -a -s "-screen 0 1280x1024x24" mono AP213.exe
fi
