#!/usr/bin/env bash
# Starts the site on a new test database (./start.sh test), runs the tests over HTTP against it, then
# stops what it started. Exits non-zero when a test fails.
root=$(cd "$(dirname "$0")" && pwd)
trap '"$root/start.sh" stop' EXIT
"$root/start.sh" test || exit 1
dotnet test "$root/tests/Tests.vbproj"
