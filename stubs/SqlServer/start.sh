#!/bin/bash
# Stands in for a local SQL Server instance: starts (when not already running) the project's private
# MariaDB server and the TDS stand-in (SqlServer.dll) that answers on 127.0.0.1:1433.
set -e
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
RUN="$(cd "$HERE/../.." && pwd)/run"
DB="$RUN/mariadb"
SOCK="$DB/mariadb.sock"
# a Unix socket path must stay under 108 bytes
[ ${#SOCK} -gt 100 ] && SOCK="/tmp/gs-mariadb-$(echo "$RUN" | md5sum | cut -c1-12).sock"
CNF="$DB/my.cnf"
mkdir -p "$DB"
cat > "$CNF" <<CNFEOF
[mysqld]
datadir=$DB/data
socket=$SOCK
pid-file=$DB/mariadb.pid
log-error=$DB/error.log
skip-networking
lower_case_table_names=1
character-set-server=utf8mb4
collation-server=utf8mb4_unicode_ci
sql_mode=NO_BACKSLASH_ESCAPES,STRICT_TRANS_TABLES,ERROR_FOR_DIVISION_BY_ZERO,NO_ENGINE_SUBSTITUTION
log_bin_trust_function_creators=1
innodb_buffer_pool_size=128M
max_connections=500
max_recursive_iterations=1000000
CNFEOF

if ! mariadb-admin --socket="$SOCK" -uroot ping >/dev/null 2>&1; then
  if [ ! -d "$DB/data/mysql" ]; then
    mariadb-install-db --defaults-file="$CNF" --user="$(id -un)" --auth-root-authentication-method=normal --skip-test-db >"$DB/install.log" 2>&1 || { cat "$DB/install.log"; exit 1; }
  fi
  setsid mariadbd --defaults-file="$CNF" --user="$(id -un)" >/dev/null 2>&1 < /dev/null &
  for i in $(seq 1 60); do
    mariadb-admin --socket="$SOCK" -uroot ping >/dev/null 2>&1 && break
    sleep 1
  done
  mariadb-admin --socket="$SOCK" -uroot ping >/dev/null || { tail -20 "$DB/error.log"; exit 1; }
fi

port_open() { (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; }
if ! port_open; then
  dotnet build "$HERE/SqlServer.csproj" -c Release -nologo -v q >"$RUN/sqlserver-build.log" 2>&1 || { cat "$RUN/sqlserver-build.log"; exit 1; }
  setsid dotnet "$HERE/bin/Release/net10.0/SqlServer.dll" --socket "$SOCK" >>"$RUN/sqlserver.log" 2>&1 < /dev/null &
  echo $! > "$RUN/sqlserver.pid"
  for i in $(seq 1 60); do port_open && break; sleep 1; done
  port_open || { echo "SQL Server stand-in did not start; see $RUN/sqlserver.log"; exit 1; }
fi
echo "SQL Server stand-in on 127.0.0.1:1433 (MariaDB socket $SOCK)"
