#!/usr/bin/env bash
# Installs what the build and the tests need, builds the solution and runs all the tests.
set -euo pipefail
cd "$(dirname "$0")"
pkgs="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-web4.0-cil
  libmono-system-data4.0-cil xvfb xauth gcc libc6-dev"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $pkgs
fi
dotnet build PDV.sln -c Release
gcc -shared -fPIC -o tests/bin/Release/libppsetis.so stubs/ppsetis/ppsetis.c
export MONO_IOMAP=all MONO_MANAGED_WATCHER=1
runner=$(find ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472 -name xunit.console.exe)
run=(mono "$runner" tests/bin/Release/Tests.dll -noshadow "$@")
[ -n "${DISPLAY:-}" ] || run=(xvfb-run -a -s "-screen 0 1024x768x24 -noreset" "${run[@]}")
set +e
"${run[@]}" | tee /tmp/pdv-tests.log
rc=${PIPESTATUS[0]}
awk '/Tests  Total:/ { gsub(",", ""); print $3 - $5 - $7 - $9 " passed, " $5 + $7 " failed" }' /tmp/pdv-tests.log
exit "$rc"
