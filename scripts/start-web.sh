#!/usr/bin/env bash
# Starts the web application with what it needs (MariaDB, SQL Server stand-in, access API stand-in, xsp4 on
# http://127.0.0.1:8080/) and waits; Ctrl+C or `bash scripts/start-web.sh stop` stops them.
#   bash scripts/start-web.sh        bash scripts/start-web.sh stop
cd "$(dirname "$0")/.."
if [ "$1" = stop ]; then
  exec bash scripts/services.sh stop web
fi
trap 'bash scripts/services.sh stop web; exit 0' INT TERM
bash scripts/services.sh start web || { bash scripts/services.sh stop web; exit 1; }
echo "Serving http://127.0.0.1:8080/ (sign in at http://127.0.0.1:8080/Acceso). Ctrl+C stops."
while true; do sleep 3600 & wait $!; done
