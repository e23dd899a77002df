#!/usr/bin/env bash
# Prepares this machine for FalconSup: starts a MariaDB server on 127.0.0.1 (data in a temporary
# folder, non-strict sql_mode as the program expects) unless one already answers there, loads
# database/falcon_sup.sql and the error-log server stand-in (stubs/Error_Log), and writes the
# connection settings into Mono's registry with the installer stand-in (stubs/Setup_Registry).
set -eu
HOST=127.0.0.1
PORT=${FALCON_DB_PORT:-3306}
USER_NAME=${FALCON_DB_USER:-root}
PASSWORD=${FALCON_DB_PASSWORD:-}
SCHEMA=${FALCON_DB_SCHEMA:-falcon_cia}
DATA=${FALCON_DB_DATA:-/tmp/falcon_sup_mariadb}
here=$(cd "$(dirname "$0")/.." && pwd)
client() { "$@" --default-character-set=utf8mb4 --protocol=tcp -h"$HOST" -P"$PORT" -u"$USER_NAME" ${PASSWORD:+-p"$PASSWORD"}; }
if ! client mariadb-admin ping >/dev/null 2>&1; then
  if [ ! -d "$DATA/mysql" ]; then
    mkdir -p "$DATA"
    mariadb-install-db --no-defaults --datadir="$DATA" --auth-root-authentication-method=normal >/dev/null
  fi
  mariadbd --no-defaults --datadir="$DATA" --socket="$DATA.sock" --port="$PORT" --bind-address="$HOST" \
    --user=root --sql-mode=NO_ENGINE_SUBSTITUTION >"$DATA.log" 2>&1 &
  for _ in $(seq 60); do
    client mariadb-admin ping >/dev/null 2>&1 && break
    sleep 1
  done
fi
client mariadb < "$here/database/falcon_sup.sql"
client mariadb < "$here/stubs/Error_Log/error_log_db.sql"
dotnet build -v q -nologo "$here/stubs/Setup_Registry/Setup_Registry.vbproj" >/dev/null
mono "$here/stubs/Setup_Registry/bin/Debug/net48/Setup_Registry.exe" "$HOST" "$PORT" "$USER_NAME" "$PASSWORD" "$SCHEMA"
