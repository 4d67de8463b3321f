#!/usr/bin/env bash
# Builds Magister, its stand-ins and its tests, starts the services (tools/services.sh) and runs the
# tests under Mono on an Xvfb display, with a fresh HOME (settings and documents folder). Prints
# 'N passed, N failed' and fails when a test fails.
set -e
top=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$top/stubs/Geocoder/Geocoder.vbproj" -nologo -v q -clp:ErrorsOnly
dotnet build "$top/tests/Magister.Tests/Magister.Tests.vbproj" -nologo -v q -clp:ErrorsOnly
bash "$top/tools/services.sh"
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
out=$(mktemp -d)
# The runner gets the program's unhandled-exception policy (src/App.config) in its own config.
cp -r "$(dirname "$runner")" "$out/runner"
runner="$out/runner/xunit.console.exe"
sed -i 's|<runtime>|<runtime><legacyUnhandledExceptionPolicy enabled="1" />|' "$runner.config"
export HOME=$out MONO_IOMAP=all LANG=fr_FR.UTF-8
cd "$top/tests/Magister.Tests/bin/Debug/net48"
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" Magister.Tests.exe -noshadow -parallel none -xml "$out/result.xml" "$@"
code=$?
set -e
if [ ! -f "$out/result.xml" ]; then echo "0 passed, 1 failed"; exit 1; fi
passed=$(grep -o 'passed="[0-9]*"' "$out/result.xml" | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' "$out/result.xml" | head -1 | tr -dc 0-9)
errors=$(grep -o 'errors="[0-9]*"' "$out/result.xml" | head -1 | tr -dc 0-9)
echo "$passed passed, $((failed + errors)) failed"
exit $code
