#!/usr/bin/env bash
# Builds and runs the tests against a freshly started site on a new test database, then stops it.
set -uo pipefail
cd "$(dirname "$0")"
./stop.sh
export PORTAL_DB=portal_test FRESH_DB=1
source ./settings.sh
export PG_CONNECTION PORTAL_URL="http://127.0.0.1:$SITE_PORT/"
./start.sh || { ./stop.sh; exit 1; }
dotnet test "$ROOT/tests/Tests.vbproj" --logger "console;verbosity=normal" "$@" | tee "$RUN/test.log"
status=${PIPESTATUS[0]}
passed=$(grep -oP '^\s+Passed:\s+\K\d+' "$RUN/test.log" | tail -n 1)
failed=$(grep -oP '^\s+Failed:\s+\K\d+' "$RUN/test.log" | tail -n 1)
echo "${passed:-0} passed, ${failed:-0} failed"
./stop.sh
exit $status
