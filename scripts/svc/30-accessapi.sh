#!/usr/bin/env bash
# Access Web API stand-in: http://127.0.0.1:5081/api/Acceso/... (users in stubs/AccessApi/usuarios.json).
#   bash scripts/svc/30-accessapi.sh start|stop      (ROOT = repo root, RUN = state dir)
ROOT=${ROOT:-$(cd "$(dirname "$0")/../.." && pwd)}
RUN=${RUN:-$ROOT/.run}
mkdir -p "$RUN"
DLL=$ROOT/stubs/AccessApi/bin/Debug/net10.0/AccessApi.dll
PID=$RUN/accessapi.pid LOG=$RUN/accessapi.log

alive() { [ -f "$PID" ] && kill -0 "$(cat "$PID")" 2>/dev/null; }

case $1 in
start)
  [ -f "$DLL" ] || dotnet build -nologo -v q "$ROOT/stubs/AccessApi/AccessApi.csproj" >"$RUN/accessapi-build.log" 2>&1 \
    || { echo "access API stand-in build failed, see $RUN/accessapi-build.log"; exit 1; }
  if ! alive; then
    nohup dotnet "$DLL" >"$LOG" 2>&1 </dev/null &
    echo $! >"$PID"
  fi
  for n in $(seq 1 150); do
    (exec 3<>/dev/tcp/127.0.0.1/5081) 2>/dev/null && { echo "access API on http://127.0.0.1:5081/ (log $LOG)"; exit 0; }
    alive || { echo "access API did not start, see $LOG"; exit 1; }
    sleep 0.1
  done
  echo "access API did not answer, see $LOG"; exit 1
  ;;
stop)
  alive && kill "$(cat "$PID")" 2>/dev/null
  rm -f "$PID"
  exit 0
  ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
