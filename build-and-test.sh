#!/usr/bin/env bash
# Builds every part into out/ and runs the test project under Mono on a virtual X display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build DocCam.slnx -nologo -v q
export MONO_IOMAP=all
log=$(mktemp)
# The tests run with a home of their own, so the settings they write to Mono's registry
# (~/.mono/registry) leave the user's untouched.
home=$(mktemp -d)
set +e
HOME="$home" xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/Tests.vbproj --no-build -nologo 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
set -e
# one plain closing line: "N passed, N failed"
sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\).*/\2 passed, \1 failed/p' "$log" | tail -1
rm -rf "$log" "$home"
exit "$rc"
