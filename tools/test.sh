#!/usr/bin/env bash
# Builds and runs the tests: MariaDB with the sample (tools/db.sh) and Xvfb; stops the server if it started it.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! mariadb-admin --no-defaults -h127.0.0.1 -P"${DBPORT:-33061}" ping >/dev/null 2>&1; then
  tools/db.sh start
  trap 'tools/db.sh stop' EXIT
else
  tools/db.sh reload
fi
export MONO_IOMAP=all
timeout 2400 xvfb-run -a -s "-screen 0 1280x1024x24" \
  dotnet test tests/H0501QF.Tests/H0501QF.Tests.vbproj --logger "console;verbosity=normal" 2>&1 | tee /tmp/h0501qf-test.log
exit "${PIPESTATUS[0]}"
