#!/usr/bin/env bash
# Builds and runs the tests (tests/) under Xvfb, with the stand-ins of stubs/ set up as start.sh does.
set -e
cd "$(dirname "$0")"
dotnet build tests -v q -nologo
xvfb-run -a bash start.sh dotnet test tests --no-build
