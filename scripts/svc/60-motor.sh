#!/usr/bin/env bash
# Motor device stand-in (motor + USB-to-CAN adapter) on a socat pseudo-terminal pair: the tool's end is
# /dev/ttyUSB0, the stand-in's end $RUN/motor-pty. Also builds $RUN/libptymodem.so, the LD_PRELOAD library
# that lets Mono's SerialPort set the modem lines of a pty.
#   bash scripts/svc/60-motor.sh start|stop      (ROOT = repo root, RUN = state dir)
. "$(dirname "$0")/../svc-common.sh"
DLL=$ROOT/stubs/MotorDevice/bin/Debug/net10.0/MotorDevice.dll
SO=$RUN/libptymodem.so
PORT=/dev/ttyUSB0

case $1 in
start)
  [ -f "$SO" ] || gcc -shared -fPIC -O2 -o "$SO" "$ROOT/stubs/MotorDevice/ptymodem.c" -ldl \
    || { echo "libptymodem.so build failed"; exit 1; }
  build_missing "$DLL" "$ROOT/stubs/MotorDevice/MotorDevice.csproj" motor
  if ! alive "$RUN/motor-socat.pid"; then
    [ -L "$PORT" ] && rm -f "$PORT"; rm -f "$RUN/motor-pty"
    nohup socat PTY,link=$PORT,raw,echo=0 PTY,link="$RUN/motor-pty",raw,echo=0 >"$RUN/motor-socat.log" 2>&1 </dev/null &
    echo $! >"$RUN/motor-socat.pid"
    for n in $(seq 1 50); do [ -e "$PORT" ] && [ -e "$RUN/motor-pty" ] && break; sleep 0.1; done
  fi
  launch "$RUN/motor.pid" "$RUN/motor.log" dotnet "$DLL" "$RUN/motor-pty" --id 1 --master 0 --version 258
  for n in $(seq 1 100); do
    grep -q "motor id" "$RUN/motor.log" 2>/dev/null && break
    alive "$RUN/motor.pid" || { echo "motor stand-in did not start, see $RUN/motor.log"; exit 1; }
    sleep 0.1
  done
  echo "motor stand-in on $PORT (log $RUN/motor.log; LD_PRELOAD=$SO for the tool)"
  ;;
stop)
  for name in motor motor-socat; do
    stop_pid "$RUN/$name.pid"
  done
  exit 0
  ;;
*) echo "usage: $0 start|stop"; exit 2 ;;
esac
