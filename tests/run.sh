#!/usr/bin/env bash
# The test command: installs what is needed, builds, starts the stand-ins and runs every test
# under Xvfb with a HOME of the tests' own (Mono keeps the registry under $HOME/.mono/registry).
set -e
cd "$(dirname "$0")/.."
packages=""
command -v mono > /dev/null || packages+=" mono-complete"
command -v xvfb-run > /dev/null || packages+=" xvfb xauth"
command -v sqlite3 > /dev/null || packages+=" sqlite3"
command -v curl > /dev/null || packages+=" curl"
command -v node > /dev/null || packages+=" nodejs npm"
if [ -n "$packages" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $packages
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
  mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" LORLELOR.Tests.dll "$@"
