#!/usr/bin/env bash
# Builds the whole solution and runs every test library under Mono, on an Xvfb display
# when the caller has none. Usage: ./test.sh [extra xunit.console arguments]
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# The program keeps its settings and database under $XDG_CONFIG_HOME: the tests get their own.
export XDG_CONFIG_HOME=$(mktemp -d)
dotnet build GARRATOR.sln -nologo -v q -clp:ErrorsOnly
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
tests=(tests/GARRATOR.Tests/bin/Debug/GARRATOR.Tests.dll tests/GARRATOR.VBTests/bin/Debug/GARRATOR.VBTests.dll)
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "${tests[@]}" -noshadow -parallel none "$@"
fi
exec mono "$runner" "${tests[@]}" -noshadow -parallel none "$@"
