#!/usr/bin/env bash
# Builds both programs and the tests, then runs every test assembly under Mono with Xvfb,
# against a registry and home folder in a temporary sandbox. Prints "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build tests/AppAssociation.Tests -c Release -nologo -v q || exit 1
[ -d tests/Archiving.Tests ] && { dotnet build tests/Archiving.Tests -c Release -nologo -v q || exit 1; }
NUGET=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
RUNNER="$NUGET/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
SANDBOX=$(mktemp -d)
mkdir -p "$SANDBOX/etc" && cp -r /etc/mono "$SANDBOX/etc/mono"
export MONO_CFG_DIR="$SANDBOX/etc" HOME="$SANDBOX/home" MONO_IOMAP=all
mkdir -p "$HOME"
passed=0; failed=0; status=0
for dll in tests/*/bin/Release/net48/*.Tests.dll; do
    xml="$SANDBOX/$(basename "$dll").xml"
    (cd "$(dirname "$dll")" && timeout 1500 xvfb-run -a mono --debug "$RUNNER" "$(basename "$dll")" -parallel none -noshadow -xml "$xml")
    if [ ! -s "$xml" ]; then
        echo "$dll: the runner wrote no results (ended early)"; status=1; continue
    fi
    p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | grep -o '[0-9]*')
    f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | grep -o '[0-9]*')
    passed=$((passed + p)); failed=$((failed + f))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$status" -eq 0 ]
