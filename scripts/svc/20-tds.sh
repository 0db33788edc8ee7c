#!/usr/bin/env bash
# SQL Server stand-in (stubs/TdsServer): TDS on 127.0.0.1:14330, runs each procedure call on MariaDB 127.0.0.1:3307/Control.
#   bash scripts/svc/20-tds.sh start|stop      (ROOT = repo root, RUN = state dir)
. "$(dirname "$0")/../svc-common.sh"
DLL=$ROOT/stubs/TdsServer/bin/Debug/net10.0/TdsServer.dll
PID=$RUN/tds.pid LOG=$RUN/tds.log
PORT=${TDS_PORT:-14330}

case $1 in
start)
  build_missing "$DLL" "$ROOT/stubs/TdsServer/TdsServer.csproj" tds
  launch "$PID" "$LOG" dotnet "$DLL" --port "$PORT"
  wait_port 127.0.0.1 "$PORT" "$PID" "SQL Server stand-in"
  echo "SQL Server stand-in on 127.0.0.1:$PORT (log $LOG)"
  ;;
stop) stop_pid "$PID" ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
