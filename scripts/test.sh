#!/usr/bin/env bash
# Installs what is missing, builds, starts everything with the host's clock from Tuesday 2018-03-06
# (so the whole range up to 2018-12-31 is reachable) on tests/data.sql, runs the tests, then stops.
set -e
cd "$(dirname "$0")/.."
trap 'bash scripts/stop.sh' EXIT
FAKE_TIME="2018-03-06 10:00:00" bash scripts/start.sh tests/data.sql
dotnet test tests/CalendarTests.vbproj
