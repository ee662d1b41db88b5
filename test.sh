#!/usr/bin/env bash
# Builds everything and runs all tests: ./test.sh
set -euo pipefail
cd "$(dirname "$0")"
dotnet build IxvoLor.sln
# The C# tests: bindings and their devices, the app.
dotnet test tests/IxvoLor.Tests/IxvoLor.Tests.csproj --no-build
# The VB back office: its xunit tests (net48) under mono; they start 003_IxvoLor/src/Prepaid/start.sh themselves.
mono "$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/Prepaid.Tests/bin/Debug/net48/Prepaid.Tests.dll
