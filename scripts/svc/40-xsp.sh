#!/usr/bin/env bash
# xsp4 serving the web application Control/src on http://127.0.0.1:8080/ (Debian's xsp4 with the host fix of stubs/XspFix).
#   bash scripts/svc/40-xsp.sh start|stop      (ROOT = repo root, RUN = state dir; log $RUN/xsp.log)
. "$(dirname "$0")/../svc-common.sh"
FIX=$ROOT/stubs/XspFix/bin/Debug/net48/XspFix.exe
WEB=$ROOT/Control/src/bin/Control.Web.dll
HOST=$RUN/xsp
PID=$RUN/xsp.pid LOG=$RUN/xsp.log
URL=http://127.0.0.1:8080/

case $1 in
start)
  build_missing "$FIX" "$ROOT/stubs/XspFix/XspFix.csproj" xspfix
  build_missing "$WEB" "$ROOT/Control/web/Control.Web.csproj" web
  if [ ! -f "$HOST/xsp4.exe" ] || [ "$FIX" -nt "$HOST/xsp4.exe" ]; then
    mono "$FIX" /usr/lib/mono/4.5/xsp4.exe "$HOST" >"$RUN/xsp-fix.log" 2>&1 \
      || { echo "retargeting xsp4.exe failed, see $RUN/xsp-fix.log"; exit 1; }
  fi
  mkdir -p /tmp/control-mail
  if ! alive "$PID"; then
    # xsp4 runs inside the application's domain and ends when ASP.NET recycles it (bin/ or Web.config
    # changed): the loop starts it again. Its own session, so stop ends the loop and xsp4 together.
    cd "$ROOT/Control/src"
    MONO_PATH=$HOST MONO_IOMAP=all nohup setsid bash -c 'while :; do
        mono "$0/xsp4.exe" --address 127.0.0.1 --port 8080 --root "$PWD" --nonstop; sleep 0.5; done' "$HOST" \
      >"$LOG" 2>&1 </dev/null &
    echo $! >"$PID"
    cd - >/dev/null
  fi
  wait_port 127.0.0.1 8080 "$PID" xsp4
  # the first request compiles the application and its shared layout
  curl -s -o /dev/null -m 120 "${URL}Acceso"
  echo "xsp4 on $URL (log $LOG)"
  ;;
stop)
  if alive "$PID"; then
    p=$(cat "$PID")
    kill -- "-$p" 2>/dev/null || kill "$p" 2>/dev/null
    for n in $(seq 1 50); do kill -0 "$p" 2>/dev/null || break; sleep 0.1; done
    kill -0 "$p" 2>/dev/null && kill -9 -- "-$p" 2>/dev/null
  fi
  rm -f "$PID"
  exit 0
  ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
