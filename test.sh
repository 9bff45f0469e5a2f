#!/usr/bin/env bash
# Builds the whole solution and runs every test library under Mono, on an Xvfb display
# when the caller has none. Usage: ./test.sh [extra xunit.console arguments]
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# The program keeps its settings and database under $XDG_CONFIG_HOME: the tests get their own.
export XDG_CONFIG_HOME=$(mktemp -d)
# The console polls the terminal ports (55555-55560) also where no terminal listens yet. Linux
# may give such a connect that very port as its own, so the socket connects to itself, and Mono's
# remoting keeps reusing it: a terminal started there later is never reached. As root, the ports
# of the tests' terminals are kept out of the ports Linux hands out.
reserved=/proc/sys/net/ipv4/ip_local_reserved_ports
if [ "$(id -u)" = 0 ] && ! grep -q 55555-55600 "$reserved" 2>/dev/null; then
  current=$(cat "$reserved")
  echo "${current:+$current,}55555-55600" > "$reserved" || echo "test.sh: $reserved not set" >&2
fi
dotnet build GARRATOR.sln -nologo -v q -clp:ErrorsOnly
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
tests=(tests/GARRATOR.Tests/bin/Debug/GARRATOR.Tests.dll tests/GARRATOR.VBTests/bin/Debug/GARRATOR.VBTests.dll)
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "${tests[@]}" -noshadow -parallel none "$@"
fi
exec mono "$runner" "${tests[@]}" -noshadow -parallel none "$@"
