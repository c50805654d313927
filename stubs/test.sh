#!/usr/bin/env bash
# Builds XunJian, its stand-ins and its tests, and runs the tests under Mono (a display must
# be set: the tests open Form1's window).
set -eo pipefail
here=$(cd "$(dirname "$0")" && pwd)
export MONO_IOMAP=all
log=$(mktemp)
dotnet test "$here/../tests/XunJian.Tests" --nologo 2>&1 | tee "$log"
summary=$(grep -E "^(Passed|Failed)!" "$log" | tail -1)
echo "$(sed -E 's/.*Passed: +([0-9]+).*/\1/' <<<"$summary") passed, $(sed -E 's/.*Failed: +([0-9]+).*/\1/' <<<"$summary") failed"
