#!/usr/bin/env bash
# Stops what scripts/start.sh started, each with its process group (PostgreSQL stays up).
cd "$(dirname "$0")/.."
[ -f .run/nginx.pid ] && nginx -p .run -c "$(pwd)/scripts/nginx.conf" -s stop 2>/dev/null
for p in fastcgi sqlserver; do [ -f .run/$p.pid ] && kill -- "-$(cat .run/$p.pid)" 2>/dev/null; rm -f .run/$p.pid; done
exit 0
