#!/usr/bin/env bash
# The test command: builds, deploys and starts the page on its host (./start.sh), runs the tests
# against it through HTTP, and stops what it started.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
export RUN_DIR=${RUN_DIR:-$root/.run}
export SQL_SA_PASSWORD=${SQL_SA_PASSWORD:-$(head -c 12 /dev/urandom | od -An -tx1 | tr -d ' \n')}
export PAGE_URL=http://127.0.0.1:${PORT:-8080}/setup/databasesettings.aspx
trap '"$root/start.sh" stop' EXIT
"$root/start.sh"
dotnet test "$root/tests/Tests.vbproj" -nologo -v:q
