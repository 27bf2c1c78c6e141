#!/bin/bash
# Builds cptools and the stand-ins, starts the stand-ins on this machine (SQL Server on port 1433,
# login sa, password $SA_PASSWORD or cptools, databases in data/; DDNS on port 8053 with the name
# shop, password shop, pointing at 127.0.0.1), then the program.
set -euo pipefail
cd "$(dirname "$0")"
for project in stubs/SqlServerStub stubs/DdnsStub src; do
    dotnet build "$project" -nologo -v q
done
dotnet stubs/SqlServerStub/bin/Debug/net10.0/SqlServerStub.dll 1433 sa "${SA_PASSWORD:-cptools}" data src/schema.sql &
dotnet stubs/DdnsStub/bin/Debug/net10.0/DdnsStub.dll 8053 shop:shop:127.0.0.1 &
trap 'kill $(jobs -p)' EXIT
if [ -n "${DISPLAY:-}" ]; then
    mono src/bin/Debug/net48/cptools.exe
else
    xvfb-run -a mono src/bin/Debug/net48/cptools.exe
fi
