#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono in a virtual X display.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q ZENTALIX.LMS.Tests.vbproj
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
out=$(mktemp)
cd bin/Debug/net48
set +e
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" ZENTALIX.LMS.Tests.dll -noshadow -parallel none "$@" | tee "$out"
rc=${PIPESTATUS[0]}
# The runner's summary as the plain closing line: N passed, N failed, N skipped.
awk '/Total:/ { gsub(",", ""); for (i = 1; i < NF; i++) v[$i] = $(i + 1) }
     END { if ("Total:" in v) print v["Total:"] - v["Failed:"] - v["Errors:"] - v["Skipped:"] " passed, " v["Failed:"] + v["Errors:"] " failed, " v["Skipped:"] " skipped" }' "$out"
rm -f "$out"
exit "$rc"
