#!/usr/bin/env bash
# Starts LORLELOR on this machine: builds it, starts the local stand-ins on 127.0.0.1 with the
# settings that point the program at them, then runs the main window. Data (the SupplyLogic
# database file, S3 objects, the CSV files the program writes) goes to ${LORLELOR_DATA:-~/.lorlelor}.
set -e
cd "$(dirname "$0")"
[ -d stubs/node_modules ] || (cd stubs && npm ci --no-audit --no-fund)
dotnet build stubs/SqlServer/SqlServer.vbproj
dotnet build src/LORLELOR.vbproj
data=${LORLELOR_DATA:-$HOME/.lorlelor}
. stubs/services.sh "$data/services"
trap stop_services EXIT
cd "$data"
mono "$OLDPWD/src/bin/Debug/net48/LORLELOR.exe"
