#!/usr/bin/env bash
# Starts or stops the stand-ins and servers the program and its tests need.
#   bash scripts/services.sh start|stop [group]
# group: web (MariaDB, SQL Server stand-in, access API stand-in, xsp4), all (default: every scripts/svc/*.sh).
# Each scripts/svc/NN-name.sh takes start|stop; state, logs and pid files go to .run/.
set -e
cd "$(dirname "$0")/.."
export ROOT=$PWD RUN=$PWD/.run
mkdir -p "$RUN"
action=${1:?start or stop}; group=${2:-all}
case $group in
  web) pattern='scripts/svc/[1-4]?-*.sh' ;;
  all) pattern='scripts/svc/*.sh' ;;
  *) pattern="scripts/svc/*-$group.sh" ;;
esac
files=$(ls $pattern 2>/dev/null | sort)
[ "$action" = stop ] && files=$(echo "$files" | sort -r)
for f in $files; do
  echo "== $action $(basename "$f" .sh)"
  bash "$f" "$action"
done
