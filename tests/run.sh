#!/usr/bin/env bash
# The test command: builds the solution, starts the EnumDb stand-in at the URL of PSBGui's settings
# on a new folder, runs the tests under Mono inside xvfb-run, stops the stand-in by its process id
# and prints 'N passed, N failed' last. It fails when the build or a test fails.
set -u
cd "$(dirname "$0")/.."
dotnet build PSImport.slnx -v q -nologo || exit 1
url=$(grep -o 'http://[^<]*' 003_PSBGui/src/app.config)
export ENUMDB_FOLDER=$(mktemp -d)
log=$(mktemp)
mono stubs/EnumDb/bin/Debug/net48/EnumDb.exe "$url" "$ENUMDB_FOLDER" > "$log" 2>&1 & pid=$!
for i in $(seq 60); do grep -q "stand-in at" "$log" && break; sleep 0.5; done
cat "$log"
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -noappdomain | tee "$log"
rc=${PIPESTATUS[0]}
kill $pid
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$log" | tr -dc '0-9,')
IFS=, read -r total errors failed skipped <<< "$summary"
rm -rf "$log" "$ENUMDB_FOLDER"
echo "$(( ${total:-0} - ${failed:-0} - ${skipped:-0} )) passed, $(( ${failed:-0} + ${errors:-0} )) failed"
[ "$rc" = 0 ] && [ -n "$summary" ]
