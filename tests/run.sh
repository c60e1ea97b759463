#!/bin/bash
# The test command: starts the site with a fresh database and the tests' data, runs the tests, stops the site.
cd "$(dirname "$0")/.." || exit 1
./start.sh --background tests/data/*.sql || exit 1
dotnet test tests/SiteTests.vbproj; rc=$?
./start.sh stop
exit $rc
