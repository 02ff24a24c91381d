#!/bin/bash
# Starts the site, loads the tests' own rows and runs the tests against it.
set -e
root=$(cd "$(dirname "$0")" && pwd)
"$root/start.sh"
mysql < "$root/tests/testdata.sql"
dotnet test "$root/tests/Tests.vbproj" -nologo
