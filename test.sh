#!/bin/bash
# Starts everything with start.sh, loads the tests' rows and runs the tests against the served page.
set -e
cd "$(dirname "$0")"
bash start.sh
mysql < tests/testdata.sql
dotnet test tests/Tests.vbproj
