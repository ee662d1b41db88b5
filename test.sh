#!/usr/bin/env bash
# Builds everything and runs all tests: ./test.sh
set -euo pipefail
cd "$(dirname "$0")"
log=$(mktemp)
trap 'rm -f "$log"' EXIT
dotnet build IxvoLor.sln
# The C# tests: bindings and their devices, the app, its Android head, its pages, the device program.
dotnet test tests/IxvoLor.Tests/IxvoLor.Tests.csproj --no-build | tee -a "$log"
# The VB back office: its xunit tests (net48) under mono; they start IxvoLor/src/Prepaid/start.sh themselves.
mono "$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/Prepaid.Tests/bin/Debug/net48/Prepaid.Tests.dll | tee -a "$log"
# One closing line for both runners.
python3 - "$log" <<'PY'
import re, sys
text = open(sys.argv[1], encoding="utf-8", errors="replace").read()
passed = sum(int(n) for n in re.findall(r"Passed:\s+(\d+)", text))
passed += sum(int(t) - int(e) - int(f) - int(s) for t, e, f, s in re.findall(r"Total: (\d+), Errors: (\d+), Failed: (\d+), Skipped: (\d+)", text))
failed = sum(int(n) for n in re.findall(r"(?:Failed|Errors):\s+(\d+)", text))
print(f"{passed} passed, {failed} failed")
PY
