#!/usr/bin/env bash
# Starts PostgreSQL, the SQL Server stand-in (given the SQL files named here), the FastCGI host and nginx.
# FAKE_TIME="2018-03-06 10:00:00" runs the host with its clock starting there (Debian's faketime).
set -e
cd "$(dirname "$0")/.."
root=$(pwd)
run=$root/.run
bash scripts/install.sh
bash scripts/stop.sh >/dev/null 2>&1 || true
mkdir -p "$run/tmp"

read -r pgver pgname < <(pg_lsclusters -h | head -n 1 | awk '{print $1, $2}')
pg_ctlcluster "$pgver" "$pgname" start 2>/dev/null || true
su postgres -c "psql -q -c \"ALTER USER postgres PASSWORD 'postgres'\"" >/dev/null

files=()
for f in "$@"; do files+=("$(realpath "$f")"); done
setsid nohup dotnet stubs/sqlserver/bin/sqlserver.dll src/App_Data/calendar.sql "${files[@]}" > "$run/sqlserver.log" 2>&1 &
echo $! > "$run/sqlserver.pid"
for i in $(seq 60); do grep -q "^listening" "$run/sqlserver.log" && break; sleep 0.5; done
grep -q "^listening" "$run/sqlserver.log" || { cat "$run/sqlserver.log"; exit 1; }

clock=()
[ -n "${FAKE_TIME:-}" ] && clock=(faketime -f "@$FAKE_TIME")
PATH="$root/stubs:$PATH" setsid nohup "${clock[@]}" fastcgi-mono-server4 /applications=/:"$root/src" \
  /socket=tcp:127.0.0.1:9000 > "$run/fastcgi.log" 2>&1 &
echo $! > "$run/fastcgi.pid"
nginx -p "$run" -c "$root/scripts/nginx.conf"
for i in $(seq 120); do curl -sf -o /dev/null http://127.0.0.1:8080/ && break; sleep 0.5; done
curl -sf -o /dev/null http://127.0.0.1:8080/ || { cat "$run/fastcgi.log"; exit 1; }
echo "The calendar is at http://127.0.0.1:8080/"
