#!/usr/bin/env bash
# Builds the page, resets the database and serves web/ with fastcgi-mono-server4 behind nginx
# on http://127.0.0.1:8080/OP/OPBilling.aspx. Stops what an earlier start left running.
set -euo pipefail
cd "$(dirname "$0")/.."
root=$(pwd)
bash scripts/build.sh
bash scripts/db.sh
run="$root/.run"; mkdir -p "$run/tmp"
[ -f "$run/nginx.pid" ] && kill "$(cat "$run/nginx.pid")" 2>/dev/null || true
pkill -f "fastcgi-mono-server4.exe /applications=/:$root/web" 2>/dev/null || true
sleep 1
sed -e "s|@RUN@|$run|g" -e "s|@WEB@|$root/web|g" scripts/nginx.conf > "$run/nginx.conf"
export MONO_IOMAP=all
nohup fastcgi-mono-server4 /applications=/:"$root/web" /socket=tcp:127.0.0.1:9000 > "$run/fastcgi.log" 2>&1 &
nginx -c "$run/nginx.conf"
for i in $(seq 1 60); do
  case $(curl -s -o /dev/null -w "%{http_code}" http://127.0.0.1:8080/OP/OPBilling.aspx) in 000|502) ;; *) break ;; esac
  sleep 1
done
echo "Open http://127.0.0.1:8080/OP/OPBilling.aspx"
