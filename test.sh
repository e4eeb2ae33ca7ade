#!/usr/bin/env bash
# Builds every project of the suite and runs all tests with the xunit console runner under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build CallaNia.slnx -v q -nologo
export MONO_IOMAP=all TEMP="${TEMP:-/tmp}"
export TMPDIR="$TEMP"
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
status=0
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" */*.Tests/bin/Debug/net48/*.Tests.dll -xml "$TEMP/xunit.xml" || status=$?
grep -o '<assembly [^>]*>' "$TEMP/xunit.xml" | awk -F'"' '{ for (i = 1; i < NF; i += 2) { if ($i ~ / passed=$/) p += $(i+1); if ($i ~ / (failed|errors)=$/) f += $(i+1) } }
  END { print p + 0 " passed, " f + 0 " failed" }'
exit $status
