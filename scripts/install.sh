#!/usr/bin/env bash
# Installs the Debian packages the site needs (when missing) and builds the site and the SQL Server stand-in.
set -e
cd "$(dirname "$0")/.."
need=""
for p in mono-devel mono-fastcgi-server4 nginx-light postgresql faketime curl; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $need
fi
dotnet build src/calendar.vbproj -nologo -v q
dotnet build stubs/sqlserver/sqlserver.vbproj -nologo -v q
