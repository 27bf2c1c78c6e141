#!/bin/bash
# Builds the program, the stand-ins and the tests, starts the stand-ins on this machine and runs
# every test under xvfb-run; exits non-zero when a test fails.
set -euo pipefail
cd "$(dirname "$0")/.."
for project in stubs/SqlServerStub stubs/DdnsStub tests; do
    dotnet build "$project" -nologo -v q
done
data=$(mktemp -d)
dotnet stubs/SqlServerStub/bin/Debug/net10.0/SqlServerStub.dll 14330 sa cptools-test "$data" src/schema.sql &
sql=$!
dotnet stubs/DdnsStub/bin/Debug/net10.0/DdnsStub.dll 8053 shop:ddns-pw:127.0.0.1 &
ddns=$!
trap 'kill $sql $ddns 2>/dev/null || true; rm -rf "$data"' EXIT
for port in 14330 8053; do
    for _ in $(seq 100); do (: > /dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.2; done
done
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/cptools.Tests.dll
