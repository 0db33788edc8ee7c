#!/usr/bin/env bash
# SQL Server stand-in (stubs/TdsServer): TDS on 127.0.0.1:14330, runs each procedure call on MariaDB 127.0.0.1:3307/Control.
#   bash scripts/svc/20-tds.sh start|stop      (ROOT = repo root, RUN = state dir)
ROOT=${ROOT:-$(cd "$(dirname "$0")/../.." && pwd)}
RUN=${RUN:-$ROOT/.run}
mkdir -p "$RUN"
DLL=$ROOT/stubs/TdsServer/bin/Debug/net10.0/TdsServer.dll
PID=$RUN/tds.pid LOG=$RUN/tds.log
PORT=${TDS_PORT:-14330}

alive() { [ -f "$PID" ] && kill -0 "$(cat "$PID")" 2>/dev/null; }

case $1 in
start)
  [ -f "$DLL" ] || dotnet build -nologo -v q "$ROOT/stubs/TdsServer/TdsServer.csproj" >"$RUN/tds-build.log" 2>&1 \
    || { echo "SQL Server stand-in build failed, see $RUN/tds-build.log"; exit 1; }
  if ! alive; then
    nohup dotnet "$DLL" --port "$PORT" >"$LOG" 2>&1 </dev/null &
    echo $! >"$PID"
  fi
  for n in $(seq 1 150); do
    (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && { echo "SQL Server stand-in on 127.0.0.1:$PORT (log $LOG)"; exit 0; }
    alive || { echo "SQL Server stand-in did not start, see $LOG"; exit 1; }
    sleep 0.1
  done
  echo "SQL Server stand-in does not answer on 127.0.0.1:$PORT, see $LOG"; exit 1
  ;;
stop)
  if alive; then
    p=$(cat "$PID")
    kill "$p" 2>/dev/null
    for n in $(seq 1 50); do kill -0 "$p" 2>/dev/null || break; sleep 0.1; done
    kill -9 "$p" 2>/dev/null
  fi
  rm -f "$PID"
  exit 0
  ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
