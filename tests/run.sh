#!/usr/bin/env bash
# The test command: installs what is needed, builds, starts the stand-ins and runs every test
# under Xvfb with a HOME of the tests' own (Mono keeps the registry under $HOME/.mono/registry).
set -e
cd "$(dirname "$0")/.."
if ! command -v mono > /dev/null || ! command -v xvfb-run > /dev/null || ! command -v sqlite3 > /dev/null || ! command -v curl > /dev/null; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb xauth sqlite3 curl
fi
(cd stubs && npm ci --no-audit --no-fund)
dotnet build stubs/SqlServer/SqlServer.vbproj
dotnet build tests/LORLELOR.Tests.vbproj
data=$(mktemp -d)
. stubs/services.sh "$data/services"
trap stop_services EXIT
mkdir -p "$data/home"
cd tests/bin/Debug/net48
HOME="$data/home" xvfb-run -a -s "-screen 0 1400x800x24" \
  mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe LORLELOR.Tests.dll "$@"
