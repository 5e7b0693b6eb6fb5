#!/bin/bash
# Stands in for stopping the local SQL Server instance: stops the TDS stand-in and the project's private MariaDB server.
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
RUN="$(cd "$HERE/../.." && pwd)/run"
if [ -f "$RUN/sqlserver.pid" ]; then
  pid=$(cat "$RUN/sqlserver.pid")
  if grep -q "SqlServer.dll" "/proc/$pid/cmdline" 2>/dev/null; then kill "$pid"; fi
  rm -f "$RUN/sqlserver.pid"
fi
SOCK="$RUN/mariadb/mariadb.sock"
[ ${#SOCK} -gt 100 ] && SOCK="/tmp/gs-mariadb-$(echo "$RUN" | md5sum | cut -c1-12).sock"
mariadb-admin --socket="$SOCK" -uroot shutdown 2>/dev/null || true
