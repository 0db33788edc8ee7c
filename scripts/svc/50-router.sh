#!/usr/bin/env bash
# Router device stand-in: http://127.0.0.2/ (new firmware) and http://127.0.0.3/ (old firmware), user admin/admin.
#   bash scripts/svc/50-router.sh start|stop      (ROOT = repo root, RUN = state dir)
. "$(dirname "$0")/../svc-common.sh"
DLL=$ROOT/stubs/RouterDevice/bin/Debug/net10.0/RouterDevice.dll
INSTANCES="router:127.0.0.2: router-old:127.0.0.3:--old-firmware"

case $1 in
start)
  build_missing "$DLL" "$ROOT/stubs/RouterDevice/RouterDevice.csproj" router
  for i in $INSTANCES; do
    IFS=: read -r name addr flag <<<"$i"
    launch "$RUN/$name.pid" "$RUN/$name.log" dotnet "$DLL" "$addr" $flag --user admin --password admin
  done
  for i in $INSTANCES; do
    IFS=: read -r name addr flag <<<"$i"
    wait_port "$addr" 80 "$RUN/$name.pid" "$name"
    echo "$name on http://$addr/ (log $RUN/$name.log)"
  done
  ;;
stop)
  for i in $INSTANCES; do
    IFS=: read -r name addr flag <<<"$i"
    stop_pid "$RUN/$name.pid"
  done
  exit 0
  ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
