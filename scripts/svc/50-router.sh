#!/usr/bin/env bash
# Router device stand-in: http://127.0.0.2/ (new firmware) and http://127.0.0.3/ (old firmware), user admin/admin.
#   bash scripts/svc/50-router.sh start|stop      (ROOT = repo root, RUN = state dir)
ROOT=${ROOT:-$(cd "$(dirname "$0")/../.." && pwd)}
RUN=${RUN:-$ROOT/.run}
mkdir -p "$RUN"
DLL=$ROOT/stubs/RouterDevice/bin/Debug/net10.0/RouterDevice.dll
INSTANCES="router:127.0.0.2: router-old:127.0.0.3:--old-firmware"

alive() { [ -f "$1" ] && kill -0 "$(cat "$1")" 2>/dev/null; }

case $1 in
start)
  [ -f "$DLL" ] || dotnet build -nologo -v q "$ROOT/stubs/RouterDevice/RouterDevice.csproj" >"$RUN/router-build.log" 2>&1 \
    || { echo "router stand-in build failed, see $RUN/router-build.log"; exit 1; }
  for i in $INSTANCES; do
    IFS=: read -r name addr flag <<<"$i"
    alive "$RUN/$name.pid" && continue
    nohup dotnet "$DLL" "$addr" $flag --user admin --password admin >"$RUN/$name.log" 2>&1 </dev/null &
    echo $! >"$RUN/$name.pid"
  done
  for i in $INSTANCES; do
    IFS=: read -r name addr flag <<<"$i"
    for n in $(seq 1 100); do
      (exec 3<>"/dev/tcp/$addr/80") 2>/dev/null && break
      alive "$RUN/$name.pid" || { echo "$name did not start, see $RUN/$name.log"; exit 1; }
      sleep 0.1
    done
    echo "$name on http://$addr/ (log $RUN/$name.log)"
  done
  ;;
stop)
  for i in $INSTANCES; do
    IFS=: read -r name addr flag <<<"$i"
    alive "$RUN/$name.pid" && kill "$(cat "$RUN/$name.pid")" 2>/dev/null
    rm -f "$RUN/$name.pid"
  done
  exit 0
  ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
