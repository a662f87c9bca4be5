#!/usr/bin/env bash
# Builds the site and the tests, starts the site (start.sh) and runs every test against it.
# Extra arguments go to dotnet test (e.g. --logger trx).
set -e
cd "$(dirname "$0")"
bash install.sh
dotnet build src/App.vbproj
./start.sh
dotnet test tests/Tests.vbproj "$@"
