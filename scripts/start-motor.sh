#!/usr/bin/env bash
# Starts the motor device stand-in and the motor tool under Mono (inside Xvfb when there is no display).
#   bash scripts/start-motor.sh
set -e
ROOT=$(cd "$(dirname "$0")/.." && pwd)
export ROOT RUN=${RUN:-$ROOT/.run}
EXE=$ROOT/Control/motor/bin/Debug/net48/Motor.exe
[ -f "$EXE" ] || dotnet build -nologo -v q "$ROOT/Control/motor/Motor.csproj"
bash "$ROOT/scripts/svc/60-motor.sh" start
RUNTOOL=(env LD_PRELOAD="$RUN/libptymodem.so" mono "$EXE")
if [ -n "$DISPLAY" ]; then exec "${RUNTOOL[@]}"; else exec xvfb-run -a -s "-screen 0 1600x900x24" "${RUNTOOL[@]}"; fi
