#!/usr/bin/env bash
# Installs what is needed, starts the database stand-in, builds, and runs the tests under Xvfb.
set -e
cd "$(dirname "$0")"
bash install.sh
bash stubs/start-db
dotnet build tests
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
MONO_IOMAP=all timeout 900 xvfb-run -a mono "$runner" tests/bin/Debug/net48/SqlQueryTool.Tests.dll -parallel none
