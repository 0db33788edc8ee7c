#!/usr/bin/env bash
# Access Web API stand-in: http://127.0.0.1:5081/api/Acceso/... (users in stubs/AccessApi/usuarios.json).
#   bash scripts/svc/30-accessapi.sh start|stop      (ROOT = repo root, RUN = state dir)
. "$(dirname "$0")/../svc-common.sh"
DLL=$ROOT/stubs/AccessApi/bin/Debug/net10.0/AccessApi.dll
PID=$RUN/accessapi.pid LOG=$RUN/accessapi.log

case $1 in
start)
  build_missing "$DLL" "$ROOT/stubs/AccessApi/AccessApi.csproj" accessapi
  launch "$PID" "$LOG" dotnet "$DLL"
  wait_port 127.0.0.1 5081 "$PID" "access API"
  echo "access API on http://127.0.0.1:5081/ (log $LOG)"
  ;;
stop) stop_pid "$PID" ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
