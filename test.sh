#!/usr/bin/env bash
# Builds every part, starts the stand-ins and servers (scripts/services.sh), runs every test project
# under tests/ with the xunit console runner under Mono (Xvfb for Windows Forms), then stops them.
# The test runners get the motor stand-in's LD_PRELOAD library (Mono's SerialPort on a pty needs it).
# Exits non-zero when the build or any test fails.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash build.sh || exit 1
bash scripts/services.sh start || { bash scripts/services.sh stop; exit 1; }
trap 'bash scripts/services.sh stop >/dev/null 2>&1' EXIT
xunit=$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe
passed=0 failed=0 rc=0
for proj in tests/*/*.csproj tests/*/*.vbproj; do
  [ -f "$proj" ] || continue
  name=$(basename "${proj%.*}")
  dll=$(dirname "$proj")/bin/Debug/net48/$name.dll
  echo "== $name"
  xvfb-run -a env LD_PRELOAD="$PWD/.run/libptymodem.so" mono "$xunit" "$dll" -noshadow -xml ".run/$name.xml" || rc=1
  p=$(grep -o ' passed="[0-9]*"' ".run/$name.xml" 2>/dev/null | head -1 | tr -dc 0-9)
  f=$(grep -o ' failed="[0-9]*"' ".run/$name.xml" 2>/dev/null | head -1 | tr -dc 0-9)
  [ -n "$p" ] || { rc=1; p=0; f=1; }
  passed=$((passed + p)); failed=$((failed + ${f:-0}))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] || rc=1
exit $rc
