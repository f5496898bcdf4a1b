#!/bin/bash
# Starts the ARMS database stand-in (stubs/): MariaDB in a fresh data folder, on 127.0.0.1 at the
# port that App.config's ConStringEAOR names, with stubs/arms.sql loaded and its user made.
# Does nothing when it already answers. Stop it with: kill $(cat ${ARMS_DATA:-/tmp/oex-arms}/mariadb.pid)
set -e
STUBS="$(cd "$(dirname "$0")" && pwd)"
DATA="${ARMS_DATA:-/tmp/oex-arms}"
PORT=33061
SOCK="$DATA/mariadb.sock"
if mariadb-admin --socket="$SOCK" -uroot ping >/dev/null 2>&1; then exit 0; fi
rm -rf "$DATA" && mkdir -p "$DATA"
mariadb-install-db --no-defaults --user=root --datadir="$DATA/db" --auth-root-authentication-method=socket >"$DATA/install.log" 2>&1
mariadbd --no-defaults --user=root --datadir="$DATA/db" --socket="$SOCK" --pid-file="$DATA/mariadb.pid" \
  --bind-address=127.0.0.1 --port=$PORT --lower-case-table-names=1 >"$DATA/mariadb.log" 2>&1 &
for i in $(seq 60); do
  mariadb-admin --socket="$SOCK" -uroot ping >/dev/null 2>&1 && break
  sleep 0.5
done
mariadb --socket="$SOCK" -uroot < "$STUBS/arms.sql"
mariadb --socket="$SOCK" -uroot <<'SQL'
CREATE USER 'oex_user'@'127.0.0.1' IDENTIFIED BY 'oex_pass';
GRANT ALL ON ARMS.* TO 'oex_user'@'127.0.0.1';
GRANT ALL ON BIS_LIB.* TO 'oex_user'@'127.0.0.1';
GRANT ALL ON COMET.* TO 'oex_user'@'127.0.0.1';
GRANT ALL ON PA.* TO 'oex_user'@'127.0.0.1';
SQL
echo "ARMS stand-in on 127.0.0.1:$PORT (data in $DATA)"
