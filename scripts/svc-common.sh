# Shared by scripts/svc/*.sh (sourced): the state folder, pid files, building a stand-in that is missing,
# waiting for a port to answer and stopping a process.
ROOT=${ROOT:-$(cd "$(dirname "$0")/../.." && pwd)}
RUN=${RUN:-$ROOT/.run}
mkdir -p "$RUN"

# alive PIDFILE: the process of that pid file runs
alive() { [ -f "$1" ] && kill -0 "$(cat "$1")" 2>/dev/null; }

# build_missing OUTPUT PROJECT NAME: builds PROJECT when OUTPUT is not there (log $RUN/NAME-build.log)
build_missing() {
  [ -f "$1" ] || dotnet build -nologo -v q "$2" >"$RUN/$3-build.log" 2>&1 \
    || { echo "$3 build failed, see $RUN/$3-build.log"; exit 1; }
}

# launch PIDFILE LOG COMMAND...: starts COMMAND in the background unless that pid file's process runs
launch() {
  local pid=$1 log=$2; shift 2
  alive "$pid" && return 0
  nohup "$@" >"$log" 2>&1 </dev/null &
  echo $! >"$pid"
}

# wait_port ADDRESS PORT PIDFILE NAME: returns once the port answers; exits when the process ended or after 30 s
wait_port() {
  for n in $(seq 1 300); do
    (exec 3<>"/dev/tcp/$1/$2") 2>/dev/null && return 0
    alive "$3" || { echo "$4 did not start, see ${3%.pid}.log"; exit 1; }
    sleep 0.1
  done
  echo "$4 does not answer on $1:$2, see ${3%.pid}.log"; exit 1
}

# stop_pid PIDFILE: ends the process (TERM, KILL after 5 s) and removes the pid file
stop_pid() {
  if alive "$1"; then
    local p; p=$(cat "$1")
    kill "$p" 2>/dev/null
    for n in $(seq 1 50); do kill -0 "$p" 2>/dev/null || break; sleep 0.1; done
    kill -9 "$p" 2>/dev/null
  fi
  rm -f "$1"
}
