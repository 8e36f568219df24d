#!/usr/bin/env bash
# Builds every part and runs the tests under Mono (windows under Xvfb when no display is set).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build Selverix.sln -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
run() { if [ -z "${DISPLAY:-}" ]; then xvfb-run -a "$@"; else "$@"; fi; }
MONO_IOMAP=all run mono "$runner" tests/bin/Debug/Tests.dll -parallel none -noappdomain
