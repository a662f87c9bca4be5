#!/usr/bin/env bash
# Installs, builds and starts the site (start.sh), then builds and runs every test against it.
# Extra arguments go to dotnet test (e.g. --logger trx).
set -e
cd "$(dirname "$0")"
./start.sh
dotnet test tests/Tests.vbproj "$@"
